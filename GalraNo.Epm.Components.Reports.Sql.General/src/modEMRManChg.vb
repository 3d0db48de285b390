' Builds the full definition of a report on EMR-entered charges without running any SQL. It reads
' charges from archive_charge when bHistoricalMode is True, otherwise from pending_charge. It
' fills shared module-level state that it does not declare: three temp-table entries, 29 ordered
' SQL steps, the filter fields, one select description and the column layout. Step 1 creates a
' work table, step 2 fills it from one of two sources, and later UPDATE steps fill name,
' description and indicator columns by joining reference tables. Several steps read columns
' written by earlier ones, so step order matters. Every array is used from index 1 up to its
' UBound.
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Odbc
Imports Microsoft.VisualBasic.Compatibility

''' <summary>
''' Holds only the setup routine. All of its output goes into shared variables, and each call
''' replaces whatever a previous call left there, because every array is resized without Preserve
''' and gcTrans is recreated.
''' </summary>
Module modEMRManChg
    '****************************************************************************
    'Report: EMR Manual Charges                             Date: 07/27/2007
    ' Description: This report allows the user to see all charges
    '              that were entered in the EMR.
    '
    ' -- 06/27/2012 Added SourceProductID
    '****************************************************************************
    '

    Public Sub NGSetupEMRManualChargeProcessing(ByRef bHistoricalMode As Boolean)

        ' iCtr is the 1-based counter for every fill loop below. Slot 0 of each resized array is
        ' never assigned, so it keeps its default value.
        Dim iCtr As Short
        Dim strFinalDate As String
        Dim strInitialDate As String
        ' strTable names the work table that step 1 creates and that every later SQL step and the
        ' final select use.
        Dim strTable As String
        ' The practice and location temp-table names are used only in the TempTableSQL join text
        ' of filter fields 1 and 3.
        Dim strLocTable As String
        Dim strPracTable As String
        ' strSQL is scratch text: each statement is built here, sometimes converted, and then
        ' copied into its gacTransTS slot before the next one overwrites it.
        Dim strSQL As String

        ' Both bounds come from the same database date call with the YYYYMMDD mask, so the default
        ' date ranges on filters 2 and 4 start and end on the same day.
        strInitialDate = gcODBC.DBGetDateTime("YYYYMMDD")
        strFinalDate = gcODBC.DBGetDateTime("YYYYMMDD")

        ' ReDim(3) yields indices 0 to 3. Only 1 to 3 are filled, one per temp table, and any
        ' entries from an earlier setup are discarded.
        ReDim gacTempTbls(3)

        ' Each slot needs a new BelraVo before the With blocks below can set its properties.
        For iCtr = 1 To UBound(gacTempTbls)
            gacTempTbls(iCtr) = New BelraVo
        Next iCtr

        ' The three names come from GetRptTempTableName with the prefixes "FA", "PR" and "LO". The
        ' "FA" name is registered as the facility entry and also becomes the work table that step
        ' 1 creates.
        strTable = gcReportMisc.GetRptTempTableName("FA")
        strPracTable = gcReportMisc.GetRptTempTableName("PR")
        strLocTable = gcReportMisc.GetRptTempTableName("LO")

        ' Apart from name and type, the three entries differ only in TempTblAll: True for facility
        ' and location, False for practice.
        With gacTempTbls(1)
            .TempTblName = strTable
            .TempTblType = eTblType.eFacility
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = strPracTable
            .TempTblType = eTblType.ePractice
            .TempTblAll = False
        End With

        With gacTempTbls(3)
            .TempTblName = strLocTable
            .TempTblType = eTblType.eLocation
            .TempTblAll = True
        End With

        ' Both arrays are sized to the highest step index assigned below (29). Adding a step means
        ' raising both sizes together, or the new index is out of range.
        ReDim gacTransTS(29)
        ReDim gayFilterSQLType(29)

        ' Every step gets a new MITAREXTransTSType and is marked eInsert. No step's filter type is
        ' changed afterward.
        For iCtr = 1 To UBound(gacTransTS)
            gacTransTS(iCtr) = New MITAREXTransTSType
            gayFilterSQLType(iCtr) = eFilterTypes.eInsert
        Next iCtr

        ' Step 1 creates the work table. CreateTempTableConversion supplies the text before the
        ' column list, and CreateTempTableOnCommitPreserveRows is appended after it. Some columns
        ' are filled directly by step 2. Others, such as names, descriptions, status text and risk
        ' indicators, start null and are set only by later UPDATE steps. The declared widths cap
        ' what those steps may write; for example, creator_name and signature_name hold 40
        ' characters.
        strSQL = gcODBC.CreateTempTableConversion(strTable, Nothing) & " " & _
            "(person_id uniqueidentifier, " & _
             "enc_id uniqueidentifier, " & _
             "enc_nbr numeric null, " & _
             "practice_id char(4), " & _
             "uniq_id uniqueidentifier null, " & _
             "payer_id uniqueidentifier, " & _
             "date_of_service char(8), " & _
             "service_item_id char(12) null, " & _
             "cpt4_code_id char(13) null, " & _
             "quantity integer null, " & _
             "amount numeric(19,2) null, " & _
             "create_timestamp datetime, " & _
             "created_by int, " & _
             "modify_timestamp datetime, " & _
             "modified_by int, " & _
             "creator_name varchar(40), " & _
             "signature_name varchar(40), " & _
             "status char(1) null, " & _
             "status_desc varchar(20) null, " & _
             "first_name varchar(60), " & _
             "middle_name varchar(25), " & _
             "last_name varchar(60), " & _
             "payer_name varchar(40), " & _
             "practice_name varchar(40), " & _
             "rendering_id uniqueidentifier null, " & _
             "attend_phys_name varchar(78) null, " & _
             "service_item_description varchar(80) null, " & _
             "icd9cm_code_id varchar(10) null, " & _
             "icd9cm_code_id_2 varchar(10) null, " & _
             "icd9cm_code_id_3 varchar(10) null, " & _
             "icd9cm_code_id_4 varchar(10) null, " & _
             "icd9cm_code_desc varchar(255) null, " & _
             "icd9cm_code_desc_2 varchar(255) null, " & _
             "icd9cm_code_desc_3 varchar(255) null, " & _
             "icd9cm_code_desc_4 varchar(255) null, " & _
             "modifier_1 char(2) null, " & _
             "modifier_2 char(2) null, " & _
             "modifier_3 char(2) null, " & _
             "modifier_4 char(2) null, " & _
             "location_id uniqueidentifier null, " & _
             "location_desc varchar(40) null, " & _
             "fin_class_id uniqueidentifier, " & _
             "fin_class_desc varchar(100) null, " & _
             "sec_payer_name varchar(40) null, " & _
             "admit_date char(8) null, " & _
             "discharge_date char(8) null, " & _
             "refer_provider_id uniqueidentifier, " & _
             "refer_provider_name varchar(78) null, " & _
             "supervisor_provider_id uniqueidentifier null, " & _
             "supervisor_provider_name varchar(78) null, " & _
             "place_of_service char(2) null, " & _
             "type_of_service char(2) null, " & _
             "place_of_service_desc varchar(200) null, " & _
             "type_of_service_desc varchar(200) null, " & _
             "diag_code_lib_id uniqueidentifier, " & _
             "service_item_lib_id uniqueidentifier, " & _
             "person_nbr char(12) null, " & _
             "diag1_riskadj_ind char(1) null, " & _
             "diag2_riskadj_ind char(1) null, " & _
             "diag3_riskadj_ind char(1) null, " & _
             "diag4_riskadj_ind char(1) null, " & _
             "error_msg varchar(1000) null, " & _
             "source_product_id varchar(10) null, " & _
             "icd_type char(2) null, " & _
             "icd_type_2 varchar(2) null, " & _
             "icd_type_3 varchar(2) null, " & _
             "icd_type_4 varchar(2) null," & _
             "contracted_payer_ind char(1) null, " & _
             "sec_payer_ind char(1) null " & _
             ") " & gcODBC.CreateTempTableOnCommitPreserveRows

        ' Step 1 has to come first because every other step and the final select refer to
        ' strTable.
        gacTransTS(1).Sql = strSQL

        ' Historical mode reads archive_charge with a LEFT OUTER JOIN to charges, so an archived
        ' row with no charges row still appears, with its charge-side columns null. Current mode
        ' reads pending_charge with an INNER JOIN to patient_procedure, which drops pending rows
        ' that lack a procedure row. Both modes require a matching patient_encounter and person.
        If bHistoricalMode Then
            'Archive Mode
            strSQL = "INSERT into " & strTable & " (person_id, " & _
                                                    "enc_id, " & _
                                                     "enc_nbr, " & _
                                                     "practice_id, " & _
                                                     "uniq_id, " & _
                                                     "service_item_id, " & _
                                                     "quantity, " & _
                                                     "amount, " & _
                                                     "payer_id, " & _
                                                     "first_name, " & _
                                                     "middle_name, " & _
                                                     "last_name, " & _
                                                     "date_of_service, " & _
                                                     "create_timestamp, " & _
                                                     "created_by, " & _
                                                     "modify_timestamp, " & _
                                                     "modified_by, " & _
                                                     "status, " & _
                                                     "rendering_id, " & _
                                                     "icd9cm_code_id, " & _
                                                     "icd9cm_code_id_2, " & _
                                                     "icd9cm_code_id_3, " & _
                                                     "icd9cm_code_id_4, " & _
                                                     "icd9cm_code_desc, " & _
                                                     "icd9cm_code_desc_2, " & _
                                                     "icd9cm_code_desc_3, " & _
                                                     "icd9cm_code_desc_4, " & _
                                                     "modifier_1, " & _
                                                     "modifier_2, " & _
                                                     "modifier_3, " & _
                                                     "modifier_4, " & _
                                                     "location_id, " & _
                                                     "admit_date, " & _
                                                     "discharge_date, " & _
                                                     "refer_provider_id, " & _
                                                     "refer_provider_name, " & _
                                                     "supervisor_provider_id, " & _
                                                     "place_of_service, " & _
                                                     "cpt4_code_id, " & _
                                                     "service_item_lib_id, " & _
                                                     "person_nbr, " & _
                                                     "error_msg, " & _
                                                     "source_product_id) " & _
             "SELECT per.person_id, " & _
                    "c.enc_id, " & _
                    "pe.enc_nbr, " & _
                    "c.practice_id, " & _
                    "c.uniq_id, " & _
                    "ch.service_item_id, " & _
                    "ch.quantity, " & _
                    "ch.amt, " & _
                    "pe.cob1_payer_id, " & _
                    "first_name, " & _
                    "middle_name, " & _
                    "last_name, " & _
                    "ch.begin_date_of_service, " & _
                    "c.create_timestamp, " & _
                    "c.created_by, " & _
                    "c.modify_timestamp, " & _
                    "c.modified_by, " & _
                    "c.status, " & _
                    "ch.rendering_id, " & _
                    "ch.icd9cm_code_id, " & _
                    "ch.icd9cm_code_id_2, " & _
                    "ch.icd9cm_code_id_3, " & _
                    "ch.icd9cm_code_id_4, " & _
                    "ch.icd9cm_code_desc, " & _
                    "ch.icd9cm_code_desc_2, " & _
                    "ch.icd9cm_code_desc_3, " & _
                    "ch.icd9cm_code_desc_4, " & _
                    "ch.modifier_1, " & _
                    "ch.modifier_2, " & _
                    "ch.modifier_3, " & _
                    "ch.modifier_4, " & _
                    "ch.location_id, " & _
                    "pe.admit_date, " & _
                    "pe.discharge_date, " & _
                    "pe.refer_provider_id, " & _
                    "pe.refer_provider_name, " & _
                    "pe.supervisor_provider_id, " & _
                    "ch.place_of_service, " & _
                    "ch.cpt4_code_id, " & _
                    "ch.service_item_lib_id, " & _
                    "per.person_nbr, " & _
                    "error_msg, " & _
                    "'' " & _
             "FROM archive_charge c INNER JOIN patient_encounter pe ON c.enc_id = pe.enc_id " & _
                                    " LEFT OUTER JOIN charges ch ON c.uniq_id = ch.emr_uniq_id " & _
                                    " INNER JOIN person per ON pe.person_id = per.person_id "


            ' The archive insert writes status, the four diagnosis descriptions and error_msg. It
            ' puts an empty string literal into source_product_id and does not write
            ' diag_code_lib_id, so that column stays null unless step 3 fills it.
            gacTransTS(2).Sql = strSQL
        Else
            'Current Mode
            strSQL = "INSERT into " & strTable & " (person_id, " & _
                                                    "enc_id, " & _
                                                     "enc_nbr, " & _
                                                     "practice_id, " & _
                                                     "uniq_id, " & _
                                                     "service_item_id, " & _
                                                     "quantity, " & _
                                                     "amount, " & _
                                                     "payer_id, " & _
                                                     "first_name, " & _
                                                     "middle_name, " & _
                                                     "last_name, " & _
                                                     "date_of_service, " & _
                                                     "create_timestamp, " & _
                                                     "created_by, " & _
                                                     "modify_timestamp, " & _
                                                     "modified_by, " & _
                                                     "rendering_id, " & _
                                                     "icd9cm_code_id, " & _
                                                     "icd9cm_code_id_2, " & _
                                                     "icd9cm_code_id_3, " & _
                                                     "icd9cm_code_id_4, " & _
                                                     "modifier_1, " & _
                                                     "modifier_2, " & _
                                                     "modifier_3, " & _
                                                     "modifier_4, " & _
                                                     "location_id, " & _
                                                     "admit_date, " & _
                                                     "discharge_date, " & _
                                                     "refer_provider_id, " & _
                                                     "refer_provider_name, " & _
                                                     "supervisor_provider_id, " & _
                                                     "place_of_service, " & _
                                                     "cpt4_code_id, " & _
                                                     "diag_code_lib_id, " & _
                                                     "service_item_lib_id, " & _
                                                     "person_nbr, " & _
                                                     "source_product_id) " & _
              "SELECT per.person_id, " & _
                    "c.enc_id, " & _
                    "pe.enc_nbr, " & _
                    "c.practice_id, " & _
                    "c.uniq_id, " & _
                    "pp.service_item_id, " & _
                    "pp.units, " & _
                    "pp.amount, " & _
                    "pe.cob1_payer_id, " & _
                    "first_name, " & _
                    "middle_name, " & _
                    "last_name, " & _
                    "pp.service_date, " & _
                    "c.create_timestamp, " & _
                    "c.created_by, " & _
                    "c.modify_timestamp, " & _
                    "c.modified_by, " & _
                    "pp.provider_id, " & _
                    "pp.diagnosis_code_id_1, " & _
                    "pp.diagnosis_code_id_2, " & _
                    "pp.diagnosis_code_id_3, " & _
                    "pp.diagnosis_code_id_4, " & _
                    "pp.modifier_id_1, " & _
                    "pp.modifier_id_2, " & _
                    "pp.modifier_id_3, " & _
                    "pp.modifier_id_4, " & _
                    "pp.location_id, " & _
                    "pe.admit_date, " & _
                    "pe.discharge_date, " & _
                    "pe.refer_provider_id, " & _
                    "pe.refer_provider_name, " & _
                    "pe.supervisor_provider_id, " & _
                    "pp.place_of_service, " & _
                    "pp.cpt4_code_id, " & _
                    "pp.diagnosis_code_lib_id_1, " & _
                    "pp.service_item_lib_id, " & _
                    "per.person_nbr, " & _
                    "pp.source_product_id " & _
             "FROM pending_charge c INNER JOIN patient_encounter pe ON c.enc_id = pe.enc_id " & _
                                    " INNER JOIN patient_procedure pp ON c.uniq_id = pp.uniq_id " & _
                                    " INNER JOIN person per ON pe.person_id = per.person_id "

            ' The current-mode insert writes diag_code_lib_id and source_product_id from
            ' patient_procedure but leaves status, error_msg and the four diagnosis descriptions
            ' null. In this mode the status-filtered steps (3, 8, 9 and 28) therefore match no
            ' rows, and steps 13 to 16 find every description still null.
            gacTransTS(2).Sql = strSQL
        End If

        ' Step 3 reloads the procedure fields from patient_procedure, matched on uniq_id, for rows
        ' whose status is 'R', overwriting what step 2 wrote. Because it runs before the lookups
        ' that read codes and ids (steps 10, 12, 13 to 16, 19, 20, 22 and 24 to 27), those lookups
        ' see the reloaded values. SET assignments are separated with "~" rather than commas.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET service_item_id = pp.service_item_id~ " & _
                     "quantity = pp.units~ " & _
                     "amount = pp.amount~ " & _
                     "date_of_service = pp.service_date~ " & _
                     "rendering_id = pp.provider_id~ " & _
                     "icd9cm_code_id = pp.diagnosis_code_id_1~ " & _
                     "icd9cm_code_id_2 = pp.diagnosis_code_id_2~ " & _
                     "icd9cm_code_id_3 = pp.diagnosis_code_id_3~ " & _
                     "icd9cm_code_id_4 = pp.diagnosis_code_id_4~ " & _
                     "modifier_1 = pp.modifier_id_1~ " & _
                     "modifier_2 = pp.modifier_id_2~ " & _
                     "modifier_3 = pp.modifier_id_3~ " & _
                     "modifier_4 = pp.modifier_id_4~ " & _
                     "location_id = pp.location_id~ " & _
                     "place_of_service = pp.place_of_service~ " & _
                     "cpt4_code_id = pp.cpt4_code_id~ " & _
                     "diag_code_lib_id = pp.diagnosis_code_lib_id_1~ " & _
                     "service_item_lib_id = pp.service_item_lib_id " & _
                 "FROM patient_procedure pp " & _
                 "WHERE " & strTable & ".uniq_id = pp.uniq_id and " & _
                       strTable & ".status = 'R'"

        ' The separator passed here is the "~" placed between the SET assignments above. Any
        ' assignment added to a multi-column SET must use the same character.
        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        ' Stored as step 3, after the insert and before every lookup that depends on its values.
        gacTransTS(3).Sql = strSQL

        ' Step 4 fills payer_name, fin_class_id and contracted_payer_ind by joining payer_mstr on
        ' payer_id, which step 2 took from the encounter's cob1_payer_id. Rows whose payer_id has
        ' no payer_mstr match keep all three null.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET payer_name = p.payer_name~ " & _
                     "fin_class_id = p.financial_class~ " & _
                     "contracted_payer_ind = p.contracted_payer_ind " & _
                 "FROM payer_mstr p " & _
                 "WHERE " & strTable & ".payer_id = p.payer_id"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        ' Step 4 must stay ahead of step 11, which turns fin_class_id into fin_class_desc.
        gacTransTS(4).Sql = strSQL

        ' Step 5 builds creator_name as last name, ", ", first name, " ", then the middle initial,
        ' using isnull to replace a null initial with an empty string. The concatenation operator
        ' comes from GetDBConcat. For last name "A", first name "B" and a null initial, the result
        ' is "A, B " with a trailing space.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET creator_name = um.last_name " & gcODBC.GetDBConcat & _
                         " ', ' " & gcODBC.GetDBConcat & " um.first_name " & gcODBC.GetDBConcat & _
                          " ' ' " & gcODBC.GetDBConcat & " isnull(um.mi,'') " & _
                 "FROM user_mstr um " & _
                 "WHERE " & strTable & ".created_by = um.user_id"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        ' Stored as step 5, keyed on created_by. Rows with no user_mstr match keep creator_name
        ' null.
        gacTransTS(5).Sql = strSQL

        ' Step 6 uses the same name format as step 5, but is keyed on modified_by and writes
        ' signature_name.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET signature_name = um.last_name " & gcODBC.GetDBConcat & _
                                                        " ', ' " & gcODBC.GetDBConcat & _
                                                        " um.first_name " & gcODBC.GetDBConcat & _
                                                        " ' ' " & gcODBC.GetDBConcat & _
                                                        " isnull(um.mi,'') " & _
                 "FROM user_mstr um " & _
                 "WHERE " & strTable & ".modified_by = um.user_id"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(6).Sql = strSQL

        ' Step 7 copies the practice name by practice_id. It has a single assignment but still
        ' passes through the conversion because it joins another table through FROM.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET practice_name = p.practice_name " & _
                 "FROM practice p " & _
                 "WHERE " & strTable & ".practice_id = p.practice_id"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(7).Sql = strSQL

        ' Steps 8, 9 and 28 map status letters to text: 'A' becomes Processed, 'R' becomes
        ' Rejected and 'F' becomes Failed. Any other status, or a null one, leaves status_desc
        ' null. These steps have no FROM clause and skip the conversion call.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET status_desc = 'Processed' " & _
                 "WHERE " & strTable & ".status = 'A'"

        gacTransTS(8).Sql = strSQL

        strSQL = "UPDATE " & strTable & " " & _
                 "SET status_desc = 'Rejected' " & _
                 "WHERE " & strTable & ".status = 'R'"

        gacTransTS(9).Sql = strSQL

        ' Step 10 builds attend_phys_name from provider_mstr for the rendering_id. That id came
        ' from ch.rendering_id or pp.provider_id, or from step 3 for rejected rows. Its format is
        ' last name, ", ", first name, " ", middle name.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET attend_phys_name = p.last_name " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " p.first_name " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " p.middle_name " & _
                 "FROM provider_mstr p " & _
                 "WHERE " & strTable & ".rendering_id = p.provider_id"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(10).Sql = strSQL

        ' Step 11 reads the fin_class_id written by step 4 and finds its text in mstr_lists,
        ' restricted to items whose list type is 'fin_class'.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET fin_class_desc = ml.mstr_list_item_desc " & _
                 "FROM mstr_lists ml " & _
                 "WHERE " & strTable & ".fin_class_id = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class'"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(11).Sql = strSQL

        ' Step 12 fills location_desc from location_mstr, using the charge-level location_id that
        ' step 2 or step 3 wrote.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET location_desc = l.location_name " & _
                 "FROM location_mstr l " & _
                 "WHERE " & strTable & ".location_id = l.location_id"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(12).Sql = strSQL

        ' Steps 13 to 16 fill each diagnosis description from diagnosis_code_mstr, matching both
        ' the code and diag_code_lib_id. They change only descriptions that are still null, so
        ' archive descriptions copied from charges are kept. All four slots use the single
        ' diag_code_lib_id, and rows where it is null match nothing.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET icd9cm_code_desc = d.description " & _
                 "FROM diagnosis_code_mstr d " & _
                 "WHERE " & strTable & ".icd9cm_code_id = d.diagnosis_code_id and " & _
                       strTable & ".diag_code_lib_id = d.diagnosis_code_lib_id" & _
                       " and icd9cm_code_desc is null"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(13).Sql = strSQL

        ' Step 14 fills the second diagnosis description under the same rules as step 13.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET icd9cm_code_desc_2 = d.description " & _
                 "FROM diagnosis_code_mstr d " & _
                 "WHERE " & strTable & ".icd9cm_code_id_2 = d.diagnosis_code_id and " & _
                       strTable & ".diag_code_lib_id = d.diagnosis_code_lib_id" & _
                       " and icd9cm_code_desc_2 is null"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(14).Sql = strSQL

        ' Step 15 fills the third diagnosis description under the same rules.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET icd9cm_code_desc_3 = d.description " & _
                 "FROM diagnosis_code_mstr d " & _
                 "WHERE " & strTable & ".icd9cm_code_id_3 = d.diagnosis_code_id and " & _
                       strTable & ".diag_code_lib_id = d.diagnosis_code_lib_id" & _
                       " and icd9cm_code_desc_3 is null"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(15).Sql = strSQL

        ' Step 16 fills the fourth diagnosis description under the same rules.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET icd9cm_code_desc_4 = d.description " & _
                 "FROM diagnosis_code_mstr d " & _
                 "WHERE " & strTable & ".icd9cm_code_id_4 = d.diagnosis_code_id and " & _
                       strTable & ".diag_code_lib_id = d.diagnosis_code_lib_id" & _
                       " and icd9cm_code_desc_4 is null"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(16).Sql = strSQL

        ' Step 17 builds the referring provider's name only when GetDBIsBlankOrNull reports the
        ' column blank or null. Names already copied from patient_encounter by step 2 are kept.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET refer_provider_name = p.last_name " & gcODBC.GetDBConcat & _
                             " ', ' " & gcODBC.GetDBConcat & " p.first_name " & gcODBC.GetDBConcat & _
                             " ' ' " & gcODBC.GetDBConcat & " p.middle_name " & _
                 "FROM provider_mstr p " & _
                 "WHERE " & strTable & ".refer_provider_id = p.provider_id and (" & gcODBC.GetDBIsBlankOrNull("refer_provider_name") & ")"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(17).Sql = strSQL

        ' Step 18 builds the supervising provider's name in the same format. Step 2 never writes
        ' supervisor_provider_name, so it is filled wherever supervisor_provider_id matches a
        ' provider_mstr row.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET supervisor_provider_name = p.last_name " & gcODBC.GetDBConcat & _
                             " ', ' " & gcODBC.GetDBConcat & " p.first_name " & gcODBC.GetDBConcat & _
                             " ' ' " & gcODBC.GetDBConcat & " p.middle_name " & _
                 "FROM provider_mstr p " & _
                 "WHERE " & strTable & ".supervisor_provider_id = p.provider_id and (" & gcODBC.GetDBIsBlankOrNull("supervisor_provider_name") & ")"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(18).Sql = strSQL

        ' Step 19 looks up the place-of-service code in code_tables, restricted to the
        ' 'place_serv' code type.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET place_of_service_desc = ct.description " & _
                 "FROM code_tables ct " & _
                 "WHERE " & strTable & ".place_of_service = ct.code and ct.code_type = 'place_serv'"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(19).Sql = strSQL

        ' Step 20 copies type_of_service from cpt4_code_mstr by cpt4_code_id. It must run before
        ' step 23, which reads this column.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET type_of_service = cp.type_of_service " & _
                 "FROM cpt4_code_mstr cp " & _
                 "WHERE " & strTable & ".cpt4_code_id = cp.cpt4_code_id "

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(20).Sql = strSQL

        ' Step 21 finds the secondary payer through encounter_payer, using the row for the same
        ' enc_id and practice_id with cob = 2, and copies that payer's name from payer_mstr.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET sec_payer_name = pm.payer_name " & _
                 "FROM encounter_payer ep, payer_mstr pm " & _
                 "WHERE " & strTable & ".enc_id = ep.enc_id and " & _
                       strTable & ".practice_id = ep.practice_id and " & _
                       "ep.cob = 2 and ep.payer_id = pm.payer_id"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(21).Sql = strSQL

        ' Step 22 needs both service_item_lib_id and service_item_id to match. A row missing
        ' either keeps service_item_description null.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET service_item_description = sim.description " & _
                 "FROM service_item_mstr sim " & _
                 "WHERE " & strTable & ".service_item_lib_id = sim.service_item_lib_id and " & _
                 strTable & ".service_item_id = sim.service_item_id "

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(22).Sql = strSQL

        ' Step 23 describes the type_of_service set by step 20, using the 'type_serv' code type in
        ' code_tables.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET type_of_service_desc = ct.description " & _
                 "FROM code_tables ct " & _
                 "WHERE " & strTable & ".type_of_service = ct.code and ct.code_type = 'type_serv'"


        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")
        gacTransTS(23).Sql = strSQL

        ' Steps 24 to 27 each fill one diagnosis slot's risk-adjust indicator and ICD type from
        ' icd9cm_code_mstr. The SET targets are qualified with the work table's name. Unlike steps
        ' 13 to 16, they match on the code id alone, without the library id.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET " & strTable & ".diag1_riskadj_ind = icd.risk_adjust_code_ind~ " & _
                  strTable & ".icd_type = icd.icd_type " & _
                 "FROM icd9cm_code_mstr icd " & _
                 "WHERE " & strTable & ".icd9cm_code_id = icd.icd9cm_code_id"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(24).Sql = strSQL

        ' Step 25 covers the second diagnosis slot and writes diag2_riskadj_ind and icd_type_2.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET " & strTable & ".diag2_riskadj_ind = icd.risk_adjust_code_ind~ " & _
                 strTable & ".icd_type_2 = icd.icd_type " & _
                 " FROM icd9cm_code_mstr icd " & _
                 "WHERE " & strTable & ".icd9cm_code_id_2 = icd.icd9cm_code_id"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(25).Sql = strSQL

        ' Step 26 covers the third diagnosis slot.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET " & strTable & ".diag3_riskadj_ind = icd.risk_adjust_code_ind~ " & _
                 strTable & ".icd_type_3 = icd.icd_type " & _
                 " FROM icd9cm_code_mstr icd " & _
                 "WHERE " & strTable & ".icd9cm_code_id_3 = icd.icd9cm_code_id"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(26).Sql = strSQL

        ' Step 27 covers the fourth diagnosis slot.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET " & strTable & ".diag4_riskadj_ind = icd.risk_adjust_code_ind~ " & _
                 strTable & ".icd_type_4 = icd.icd_type " & _
                 " FROM icd9cm_code_mstr icd " & _
                 "WHERE " & strTable & ".icd9cm_code_id_4 = icd.icd9cm_code_id"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        gacTransTS(27).Sql = strSQL

        ' Step 28 marks 'F' rows as Failed, completing the status mapping begun in steps 8 and 9.
        strSQL = "UPDATE " & strTable & " " & _
                 "SET status_desc = 'Failed' " & _
                 "WHERE " & strTable & ".status = 'F'"

        gacTransTS(28).Sql = strSQL


        strSQL = "UPDATE " & strTable & " " & _
                 "SET sec_payer_ind = p.contracted_payer_ind~" & _
                     "fin_class_id = p.financial_class " & _
                 "FROM encounter_payer ep, payer_mstr p " & _
                 "WHERE " & strTable & ".enc_id = ep.enc_id and " & _
                       strTable & ".practice_id = ep.practice_id and " & _
                       "ep.cob = 2 and ep.payer_id = p.payer_id"

        strSQL = gcODBC.OracleUpdateStatementConversion(strSQL, "~")

        ' Step 29 reads the secondary payer's payer_mstr row, found through the encounter_payer
        ' row with cob = 2 as in step 21, and fills sec_payer_ind for column 16. Its fin_class_id
        ' write comes after step 11 has already read fin_class_id.
        gacTransTS(29).Sql = strSQL

        ' Historical mode needs a fourth filter for the service-date range. That filter uses the
        ' ch alias, which only the archive insert defines.
        If bHistoricalMode Then
            ReDim gacFilterFields(4)   '# of filter fields
        Else
            ReDim gacFilterFields(3)   '# of filter fields
        End If

        ' Each filter slot gets a new MITAREXRptFilterFields before its properties are set.
        For iCtr = 1 To UBound(gacFilterFields)
            gacFilterFields(iCtr) = New MITAREXRptFilterFields
        Next iCtr

        ' Filter 1 ties the charge's practice_id to the practice temp table. Its TempTableSQL text
        ' begins with "AND", so it is written to follow an existing condition.
        With gacFilterFields(1)
            .DataType = eDataTypes.eNumeric
            .TabType = eTblType.ePractice
            .SQLStatement = eFieldsTable.eCharges
            .TempTableSQL = "AND c.practice_id = " & strPracTable & ".practice_id"
            .IncludeFilter = True
        End With

        ' Filter 2 ranges over c.create_timestamp. The alias c exists in both inserts. Its default
        ' text has the form 'YYYYMMDD' and 'YYYYMMDD', with both halves set to the same current
        ' date. IncludeFilter is False here, while filters 1 and 3 set it True.
        With gacFilterFields(2)
            .SQLInfo = " c.create_timestamp "
            .DataType = eDataTypes.eDate
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & strInitialDate & _
                           "' and '" & strFinalDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = eFieldsTable.eCharges
            .DateType = eDateTypes.eDateRange
            .IncludeFilter = False
        End With

        ' Filter 3 joins the encounter's location (pe.location_id) to the location temp table. The
        ' report's location column instead shows the charge-level location_id copied from ch or
        ' pp.
        With gacFilterFields(3)
            .DataType = eDataTypes.eNumeric
            .TabType = eTblType.eLocation
            .SQLStatement = eFieldsTable.eCharges
            .TempTableSQL = "AND pe.location_id = " & strLocTable & ".location_id"
            .IncludeFilter = True
        End With
        'Archive Mode
        If bHistoricalMode Then
            ' Filter 4 uses the same date form and defaults as filter 2, but ranges over the
            ' archive charge's begin_date_of_service.
            With gacFilterFields(4)
                .SQLInfo = " ch.begin_date_of_service "
                .DataType = eDataTypes.eDate
                .FormatString = "YYYYMMDD"
                .DefaultData = "'" & strInitialDate & _
                               "' and '" & strFinalDate & "'"
                .CaptionInfo = "Service Date"
                .SQLStatement = eFieldsTable.eCharges
                .DateType = eDateTypes.eDateRange
                .IncludeFilter = False
            End With
        End If

        'Implement the Transaction Type Object
        gcTrans = New MITAREXTransType

        ' gcTrans is recreated on each call, and Init runs before any property is set, so nothing
        ' from a previous report carries over.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = strTable
            ' The select reads only from the work table. first_name, middle_name and last_name are
            ' listed as separate fields, which column 9 combines. This first part ends with
            ' "enc_id, ", so the appended part must begin directly with a column name.
            .Columns = "practice_name, " & _
                       "location_desc, " & _
                       "enc_nbr, " & _
                       "date_of_service, " & _
                       "service_item_id, " & _
                       "service_item_description, " & _
                       "quantity, " & _
                       "amount, " & _
                       "first_name, " & _
                       "middle_name, " & _
                       "last_name, " & _
                       "person_nbr, " & _
                       "status_desc, " & _
                       "payer_name, " & _
                       "contracted_payer_ind, " & _
                       "fin_class_desc, " & _
                       "sec_payer_name, " & _
                       "source_product_id, " & _
                       "icd9cm_code_id, " & _
                       "icd9cm_code_id_2, " & _
                       "icd9cm_code_id_3, " & _
                       "icd9cm_code_id_4, " & _
                       "icd9cm_code_desc, " & _
                       "icd9cm_code_desc_2, " & _
                       "icd9cm_code_desc_3, " & _
                       "icd9cm_code_desc_4, " & _
                       "modifier_1, " & _
                       "modifier_2, " & _
                       "modifier_3, " & _
                       "modifier_4, " & _
                       "place_of_service_desc, " & _
                       "type_of_service_desc, " & _
                       "attend_phys_name, " & _
                       "refer_provider_name, " & _
                       "supervisor_provider_name, " & _
                       "admit_date, " & _
                       "discharge_date, " & _
                       "create_timestamp, " & _
                       "creator_name, " & _
                       "modify_timestamp, " & _
                       "signature_name, " & _
                       "person_id, " & _
                       "enc_id, "
            ' The appended part adds the risk indicators, error_msg, the ICD types and the two
            ' hidden id fields. Its final entry has no trailing comma.
            .Columns &= "diag1_riskadj_ind, " & _
                        "diag2_riskadj_ind, " & _
                        "diag3_riskadj_ind, " & _
                        "diag4_riskadj_ind, " & _
                        "error_msg, " & _
                        "icd_type," & _
                        "icd_type_2, " & _
                        "icd_type_3, " & _
                        "icd_type_4, " & _
                        "practice_id, " & _
                        "location_id "
            ' Where is left Nothing, so this select carries no row condition of its own.
            .Where = Nothing
            ' OrderBy holds the full clause, including the words "order by". Rows sort by practice
            ' name, then by encounter number.
            .OrderBy = "order by practice_name, enc_nbr"
        End With

        'Implement Columns Object
        If bHistoricalMode Then
            'Archive Mode
            ReDim gacColumns(53)       '# of columns
        Else
            'Current Mode
            ReDim gacColumns(52)       '# of columns
        End If

        ' Every column starts with FilterType eNone. Only columns 1, 2, 3, 4, 7, 8, 39, 40, 43, 51
        ' and 52 set a different filter type below.
        For iCtr = 1 To UBound(gacColumns)
            gacColumns(iCtr) = New MITAREXReportColumns
            gacColumns(iCtr).FilterType = eFieldType.eNone
        Next iCtr


        ' Columns 1 to 3 carry SortOrder 1, 2 and 3, ranking practice name, location and encounter
        ' in that order.
        With gacColumns(1)
            .ColumnName = "Prac Name"
            .ColumnWidth = 93
            .FilterColumn = "practice_name"
            .ColumnType = eObjectType.eString
            .SortOrder = 1
            .SQLStatement = eFieldsTable.ePractice
            .ColumnAlias = eFieldCaptions.ePracticeName
            .FilterType = eFieldType.eTableColumns
        End With

        ' Location name is typed eDescription, while column 1 is typed eString. Both use
        ' eTableColumns filtering.
        With gacColumns(2)
            .ColumnName = "Loc Name"
            .ColumnWidth = 93
            .FilterColumn = "location_desc"
            .SortOrder = 2
            .ColumnType = eObjectType.eDescription
            .ColumnAlias = eFieldCaptions.eLocationDescription
            .FilterType = eFieldType.eTableColumns
            .SQLStatement = eFieldsTable.eLocation
        End With

        ' The twelve "#" placeholders print the encounter number as a whole number with no
        ' grouping; for example, 1234 prints as "1234". This is the only column with
        ' eFilterColumn.
        With gacColumns(3)
            .ColumnName = "Encounter"
            .ColumnWidth = 69
            .ColumnAlign = eColAlign.eRight
            .FilterColumn = "enc_nbr"
            .SortOrder = 3
            .ColumnAlias = eFieldCaptions.eEncounterNbr
            .FilterType = eFieldType.eFilterColumn
            .ColumnFormat = "############"
        End With

        ' date_of_service is stored as char(8) text and is shown through the eDate format.
        With gacColumns(4)
            .ColumnName = "Dt of Svc"
            .ColumnWidth = 58
            .FilterColumn = "date_of_service"
            .FormatCol = eObjectType.eDate
            .ColumnAlias = eFieldCaptions.eChargesDOS
            .FilterType = eFieldType.eTableColumns
        End With

        With gacColumns(5)
            .ColumnName = "Sv It"
            .ColumnWidth = 69
            .FilterColumn = "service_item_id"
            .ColumnAlias = eFieldCaptions.eChargesServiceItemId
        End With

        With gacColumns(6)
            .ColumnName = "Sv It Desc"
            .ColumnWidth = 80
            .FilterColumn = "service_item_description"
            .ColumnAlias = eFieldCaptions.eChargesServiceItemDesc
            .SQLStatement = eFieldsTable.eServiceItem
        End With

        ' The format has separate positive and negative sections. A quantity of 1234 shows as
        ' "1,234.00" and -5 shows as "-5.00".
        With gacColumns(7)
            .ColumnName = "Count"
            .ColumnWidth = 36
            .FilterColumn = "quantity"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlign = eColAlign.eRight
            .FilterType = eFieldType.ePadding
            .ColumnAlias = eFieldCaptions.ePatientProcedureUnits
        End With

        ' Charge amount is the only column with eAmountTotal filtering.
        With gacColumns(8)
            .ColumnName = "Chg Amt"
            .ColumnWidth = 69
            .FilterColumn = "amount"
            .ColumnAlign = eColAlign.eRight
            .FilterType = eFieldType.eAmountTotal
            .ColumnAlias = eFieldCaptions.eChargesChargeAmt
        End With

        ' FilterColumn lists the three name fields as last, first, middle, while SQLColumn lists
        ' them as first, middle, last. Both must name the same three work-table fields.
        With gacColumns(9)
            .ColumnName = "Pat Name"
            .ColumnWidth = 93
            .FilterColumn = "last_name, first_name, middle_name"
            .SQLColumn = "first_name, middle_name, last_name"
            .FormatCol = eObjectType.eName
            .ColumnAlias = eFieldCaptions.ePatientName
        End With

        ' Column 10 is set to width 0, as are many other columns below, in contrast to the width
        ' -1 used for columns such as 45 and 46.
        With gacColumns(10)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = eObjectType.eChartNumber
            .ColumnAlias = eFieldCaptions.ePersonNumber
        End With

        ' The & operator turns the two eFieldsTable values into one comma-separated string. Column
        ' 35 passes the same comma-separated form as a literal.
        With gacColumns(11)
            .ColumnName = "Status"
            .ColumnWidth = 93
            .FilterColumn = "status_desc"
            .SQLStatement = eFieldsTable.eChargeManual & "," & eFieldsTable.eChargeAuto
            .ColumnAlias = eFieldCaptions.eChargesStatus
        End With

        With gacColumns(12)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .ColumnAlias = eFieldCaptions.ePayerName
        End With

        ' The contracted indicator from step 4 is shown centered through the eYesNo format.
        With gacColumns(13)
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlign = eColAlign.eCenter
            .FormatCol = eObjectType.eYesNo
            .ColumnAlias = eFieldCaptions.eContractedPayerSearchInd
        End With

        With gacColumns(14)
            .ColumnName = "Fin Class"
            .ColumnWidth = 80
            .FilterColumn = "fin_class_desc"
            .SQLStatement = eFieldsTable.ePayerFinClass
            .ColumnAlias = eFieldCaptions.ePayerFinClass
        End With

        ' Secondary payer name comes from step 21.
        With gacColumns(15)
            .ColumnName = "Sec Payer Name"
            .ColumnWidth = 0
            .FilterColumn = "sec_payer_name"
            .SQLStatement = eFieldsTable.eSecPayer
            .ColumnAlias = eFieldCaptions.eMiscInsNameSecondary
        End With

        ' sec_payer_ind is written by step 29 and shown centered through the eYesNo format.
        With gacColumns(16)
            .ColumnName = "Sec Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "sec_payer_ind"
            .ColumnAlign = eColAlign.eCenter
            .FormatCol = eObjectType.eYesNo
            .SQLStatement = eFieldsTable.eMiscInsContractedPayerSecondary
            .ColumnAlias = eFieldCaptions.eMiscInsContractedPayerSecondary
        End With

        ' Historical mode inserts an empty string into source_product_id, and only there does this
        ' column get width -1, the value also given to the id columns 45, 46, 51 and 52.
        With gacColumns(17)
            .ColumnName = "App"
            If bHistoricalMode Then
                .ColumnWidth = -1
            Else
                .ColumnWidth = 0
            End If
            .FilterColumn = "source_product_id"
            .ColumnAlias = eFieldCaptions.eSourceProductID
        End With

        ' Of the four diagnosis codes in columns 18 to 21, only Diag 1 has a non-zero width.
        With gacColumns(18)
            .ColumnName = "Diag 1"
            .ColumnWidth = 36
            .FilterColumn = "icd9cm_code_id"
            .ColumnAlias = eFieldCaptions.eIcdDiag1
        End With

        With gacColumns(19)
            .ColumnName = "Diag 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_2"
            .ColumnAlias = eFieldCaptions.eIcdDiag2
        End With

        With gacColumns(20)
            .ColumnName = "Diag 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_3"
            .ColumnAlias = eFieldCaptions.eIcdDiag3
        End With

        With gacColumns(21)
            .ColumnName = "Diag 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_4"
            .ColumnAlias = eFieldCaptions.eIcdDiag4
        End With

        ' Among the description columns, only Diag Desc 1 has a non-zero width. Columns 22 to 25
        ' read the text filled by step 2 or by steps 13 to 16.
        With gacColumns(22)
            .ColumnName = "Diag Desc 1"
            .ColumnWidth = 36
            .FilterColumn = "icd9cm_code_desc"
            .ColumnAlias = eFieldCaptions.eIcdDiagDesc1
            .SQLStatement = eFieldsTable.eIcdDiagnosis
        End With

        With gacColumns(23)
            .ColumnName = "Diag Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_2"
            .SQLStatement = eFieldsTable.eIcdDiagnosis2
            .ColumnAlias = eFieldCaptions.eIcdDiagDesc2
        End With

        With gacColumns(24)
            .ColumnName = "Diag Desc 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_3"
            .SQLStatement = eFieldsTable.eIcdDiagnosis3
            .ColumnAlias = eFieldCaptions.eIcdDiagDesc3
        End With

        With gacColumns(25)
            .ColumnName = "Diag Desc 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_4"
            .SQLStatement = eFieldsTable.eIcdDiagnosis4
            .ColumnAlias = eFieldCaptions.eIcdDiagDesc4
        End With

        ' In columns 26 to 29, ColumnGroupByName repeats the FilterColumn name. The types come
        ' from steps 24 to 27.
        With gacColumns(26)
            .ColumnName = "Diag Type 1"
            .ColumnWidth = 0
            .FilterColumn = "icd_type"
            .SQLStatement = eFieldsTable.eICDType
            .ColumnAlias = eFieldCaptions.eIcdTypeDiag
            .ColumnGroupByName = "icd_type"
        End With

        With gacColumns(27)
            .ColumnName = "Diag Type 2"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_2"
            .SQLStatement = eFieldsTable.eICDTypeDiag2
            .ColumnGroupByName = "icd_type_2"
            .ColumnAlias = eFieldCaptions.eIcdType2
        End With

        With gacColumns(28)
            .ColumnName = "Diag Type 3"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_3"
            .SQLStatement = eFieldsTable.eICDTypeDiag3
            .ColumnGroupByName = "icd_type_3"
            .ColumnAlias = eFieldCaptions.eIcdType3
        End With

        With gacColumns(29)
            .ColumnName = "Diag Type 4"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_4"
            .SQLStatement = eFieldsTable.eICDTypeDiag4
            .ColumnGroupByName = "icd_type_4"
            .ColumnAlias = eFieldCaptions.eIcdType4
        End With

        ' Columns 30 to 33 show the four modifiers from step 2 or step 3, all at width 0.
        With gacColumns(30)
            .ColumnName = "Mod 1"
            .ColumnWidth = 0
            .FilterColumn = "modifier_1"
            .ColumnAlias = eFieldCaptions.eChargesModifier1
        End With

        With gacColumns(31)
            .ColumnName = "Mod 2"
            .ColumnWidth = 0
            .FilterColumn = "modifier_2"
            .ColumnAlias = eFieldCaptions.eChargesModifier2
        End With

        With gacColumns(32)
            .ColumnName = "Mod 3"
            .ColumnWidth = 0
            .FilterColumn = "modifier_3"
            .ColumnAlias = eFieldCaptions.eChargesModifier3
        End With

        With gacColumns(33)
            .ColumnName = "Mod 4"
            .ColumnWidth = 0
            .FilterColumn = "modifier_4"
            .ColumnAlias = eFieldCaptions.eChargesModifier4
        End With

        ' Place of service shows the description from step 19 rather than the raw code.
        With gacColumns(34)
            .ColumnName = "Place Of Serv"
            .ColumnWidth = 0
            .FilterColumn = "place_of_service_desc"
            .SQLStatement = eFieldsTable.ePlaceOfService
            .ColumnAlias = eFieldCaptions.ePlaceOfService
        End With

        ' Type of service shows the description from step 23, which depends on step 20.
        With gacColumns(35)
            .ColumnName = "Type of Serv"
            .ColumnWidth = 0
            .FilterColumn = "type_of_service_desc"
            .SQLStatement = "20,23"
            .ColumnAlias = eFieldCaptions.ePatientServiceType
        End With

        ' The rendering, referring and supervising names come from steps 10, 17 and 18.
        With gacColumns(36)
            .ColumnName = "Rendering"
            .ColumnWidth = 93
            .FilterColumn = "attend_phys_name"
            .SQLStatement = eFieldsTable.eRenderingProvider
            .ColumnAlias = eFieldCaptions.eChargesAttendPhysName
        End With

        With gacColumns(37)
            .ColumnName = "Referring"
            .ColumnWidth = 80
            .FilterColumn = "refer_provider_name"
            .SQLStatement = eFieldsTable.eReferring
            .ColumnAlias = eFieldCaptions.eReferringProvider
        End With

        With gacColumns(38)
            .ColumnName = "Supervisor"
            .ColumnWidth = 0
            .FilterColumn = "supervisor_provider_name"
            .SQLStatement = eFieldsTable.eSupervisingProvider
            .ColumnAlias = eFieldCaptions.eSupervisingProvider
        End With

        ' Admit and discharge dates are char(8) text from patient_encounter. Columns 39 and 40 use
        ' eDateColumns filtering and the eDate format.
        With gacColumns(39)
            .ColumnName = "Admit Dt"
            .ColumnWidth = 0
            .FilterType = eFieldType.eDateColumns
            .FilterColumn = "admit_date"
            .FormatCol = eObjectType.eDate
            .ColumnAlias = eFieldCaptions.ePatientEncounterAdmitDate
        End With

        With gacColumns(40)
            .ColumnName = "Disch Dt"
            .ColumnWidth = 0
            .FilterType = eFieldType.eDateColumns
            .FilterColumn = "discharge_date"
            .FormatCol = eObjectType.eDate
            .ColumnAlias = eFieldCaptions.ePatientEncounterDischargeDate
        End With

        ' Create time is shown through eDateTime, unlike the date-only service date column.
        With gacColumns(41)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = eObjectType.eDateTime
            .ColumnAlias = eFieldCaptions.eChargesDateCreated
        End With

        With gacColumns(42)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "creator_name"
            .SQLStatement = eFieldsTable.eCreatedBy
            .ColumnAlias = eFieldCaptions.eChargesCreator
        End With

        ' Modify time is the only column with eReportSection filtering.
        With gacColumns(43)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = eObjectType.eDateTime
            .ColumnAlias = eFieldCaptions.eChargesModifyTime
            .FilterType = eFieldType.eReportSection
        End With

        With gacColumns(44)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "signature_name"
            .SQLStatement = eFieldsTable.eModifyBy
            .ColumnAlias = eFieldCaptions.eModifySignature
        End With

        ' PersonID and enc id have width -1. enc id is the only column with DrillColumn set.
        With gacColumns(45)
            .ColumnName = "PersonID"
            .ColumnWidth = -1
            .FilterColumn = "person_id"
            .ColumnAlias = eFieldCaptions.ePersonID
        End With

        With gacColumns(46)
            .ColumnName = "enc id"
            .ColumnWidth = -1
            .DrillColumn = True
            .FilterColumn = "enc_id"
            .ColumnAlias = eFieldCaptions.eChargesEncounterId
        End With

        ' Visual Basic identifiers are case-insensitive, so eIcdType here names the same member as
        ' eICDType in column 26. Columns 47 to 50 show the indicators from steps 24 to 27 as yes
        ' or no.
        With gacColumns(47)
            .ColumnName = "Diag1 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag1_riskadj_ind"
            .ColumnAlias = eFieldCaptions.eChargesDiag1RiskAdjInd
            .FormatCol = eObjectType.eYesNo
            .SQLStatement = eFieldsTable.eIcdType
        End With

        With gacColumns(48)
            .ColumnName = "Diag2 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag2_riskadj_ind"
            .ColumnAlias = eFieldCaptions.eChargesDiag2RiskAdjInd
            .FormatCol = eObjectType.eYesNo
            .SQLStatement = eFieldsTable.eIcdTypeDiag2
        End With

        With gacColumns(49)
            .ColumnName = "Diag3 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag3_riskadj_ind"
            .ColumnAlias = eFieldCaptions.eChargesDiag3RiskAdjInd
            .FormatCol = eObjectType.eYesNo
            .SQLStatement = eFieldsTable.eIcdTypeDiag3
        End With

        With gacColumns(50)
            .ColumnName = "Diag4 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag4_riskadj_ind"
            .ColumnAlias = eFieldCaptions.eChargesDiag4RiskAdjInd
            .FormatCol = eObjectType.eYesNo
            .SQLStatement = eFieldsTable.eIcdTypeDiag4
        End With

        ' The two hidden id columns keep practice_id and location_id available with eTableColumns
        ' filtering. They have width -1.
        With gacColumns(51)
            .ColumnName = "PracticeID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = eObjectType.ePracticeCode
            .FilterColumn = "practice_id"
            .ColumnAlias = eFieldCaptions.ePracticeID
            .FilterType = eFieldType.eTableColumns
        End With

        With gacColumns(52)
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = eObjectType.eLocationID
            .FilterColumn = "location_id"
            .ColumnAlias = eFieldCaptions.eLocationID
            .FilterType = eFieldType.eTableColumns
        End With

        'Archive Mode
        If bHistoricalMode Then
            ' Only historical mode has this column. Columns 1 to 52 are identical in both modes,
            ' so the extra column must stay last, and the 53 and 52 array sizes above must match
            ' this.
            With gacColumns(53)
                .ColumnName = "Error Msg"
                .ColumnWidth = 300
                .FilterColumn = "error_msg"
                .ColumnAlias = eFieldCaptions.eArchiveChargesError
            End With
        End If

    End Sub

End Module
