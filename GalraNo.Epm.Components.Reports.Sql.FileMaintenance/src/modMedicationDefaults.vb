' Builds the report definitions for three legacy file-maintenance reports over medication_defaults
' rows, each scoped to one enterprise, practice and user. Each public sub writes its definition
' into module-level globals that a report runner reads later, so whichever setup ran last defines
' the report. The medication report stages its data: one create step and two insert steps, stored
' in gacTransTS in order, fill a temp table, and gcTrans then selects from that table. The ETC and
' med concept reports have no staging: gcTrans holds the joins as its table text plus a ready
' WHERE clause. Every report fills gacColumns from index 1, and each entry maps a result column to
' a display name, width, filter column and alias.
Option Strict Off
Option Explicit On

Imports System.Text

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Misc

''' <summary>
''' Holds only setup subs; each one replaces the shared globals wholesale rather than merging with a
''' previous report's settings.
''' </summary>
Module modMedicationDefaults

    'functions utilized to setup for file maintenance reports. do not make 
    '   any calls to bes functions.  for really legaecy file maint rpts only

    ''' <summary>
    ''' setup file maint report - medication defaults
    ''' </summary>
    ''' <param name="sEnterpriseId">enterprise id</param>
    ''' <param name="sPracticeId">practice id</param>
    ''' <param name="iUserId">user id </param>
    ''' <facdesc>function sets up medication defaults report</facdesc>
    ''' <remarks>
    ''' NO FUNCTION CALLS TO THE BES !! sql only. NO CASE SELECTS/statements
    ''' </remarks>
    Public Sub NGSetupMedicationDefaults(ByVal sEnterpriseId As String, _
                                         ByVal sPracticeId As String, _
                                         ByVal iUserId As Integer)

        'set the temp tables needed for this report
        gacTempTbls = Nothing
        ' ReDim (1) creates indices 0 and 1. Only index 1 is filled below, so slot 0 stays
        ' Nothing, as with the other arrays in this module.
        ReDim gacTempTbls(1)

        Dim iIdx As Short
        For iIdx = 1 To UBound(gacTempTbls)
            gacTempTbls(iIdx) = New BelraVo
        Next

        Dim sTempTableName As String
        ' The generated name is captured once because the create, both inserts and the final
        ' select must all name the same temp table.
        sTempTableName = gcReportMisc.GetRptTempTableName("MD")

        With gacTempTbls(1)
            .TempTblName = sTempTableName
            .TempTblType = 1
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ' Three steps, run in array order: 1 creates the temp table, 2 and 3 fill it. The creates
        ' must come first, or the inserts have no target.
        ReDim gacTransTS(3)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(3)

        For iIdx = 1 To UBound(gacTransTS)
            gacTransTS(iIdx) = New MITAREXTransTSType
            gayFilterSQLType(iIdx) = 1
        Next

        ' Defines 36 columns. The INSERT column lists and gcTrans.Columns below use the same names
        ' in the same order. Creator and modifier names both come from user_mstr, so they are
        ' stored under c_ and m_ prefixes to keep them apart.
        Dim sb As New StringBuilder()
        sb.Append(" (")
        sb.Append(" delete_ind char(1),")
        sb.Append(" brand_name varchar(35) null,")
        sb.Append(" generic_name varchar(35) null,")
        sb.Append(" default_qty varchar(10) null,")
        sb.Append(" default_refills varchar(5) null,")
        sb.Append(" default_sig varchar(512) null,")
        sb.Append(" default_generic_ok char(1) null,")
        sb.Append(" dose varchar(60) null,")
        sb.Append(" dose_form_id varchar(3) null,")
        sb.Append(" dose_form_desc varchar(10) null,")
        sb.Append(" dose_form_inter varchar(50) null,")
        sb.Append(" route_id char(1) null,")
        sb.Append(" route_desc varchar(15) null,")
        sb.Append(" route_abbrev varchar(2) null,")
        sb.Append(" route_inter varchar(60) null,")
        sb.Append(" med_class_id char(1) null,")
        sb.Append(" med_cat_class_id char(1) null,")
        sb.Append(" med_cat_class_desc varchar(70) null,")
        sb.Append(" dea_id char(1) null,")
        sb.Append(" generic_indicator char(1) null,")
        sb.Append(" ahfs_class varchar(6) null,")
        sb.Append(" drug_form_id char(1) null,")
        sb.Append(" awp varchar(9) null,")
        sb.Append(" med_source int null,")
        sb.Append(" gcn_seqno int null,")
        sb.Append(" hicl_seqno varchar(6) null,")
        sb.Append(" available_ind char(1) null,")
        sb.Append(" create_timestamp datetime ,")
        sb.Append(" c_first_name varchar(13) null,")
        sb.Append(" c_mi varchar(1) null,")
        sb.Append(" c_last_name varchar(18) null,")
        sb.Append(" modify_timestamp datetime,")
        sb.Append(" m_first_name varchar(13) null,")
        sb.Append(" m_mi varchar(1) null,")
        sb.Append(" m_last_name varchar(18) null,")
        sb.Append(" ndc_id char(11) null ) ")

        ' The column text is wrapped in the prefix from CreateTempTableConversion and the suffix
        ' from CreateTempTableOnCommitPreserveRows, so the dialect-specific syntax stays in
        ' gcODBC.
        Dim sSql As String = gcODBC.CreateTempTableConversion(sTempTableName, Nothing) + sb.ToString + gcODBC.CreateTempTableOnCommitPreserveRows()

        gacTransTS(1).Sql = sSql

        ' Clearing the builder is needed because it is reused. Without it, the INSERT text would
        ' be appended to the CREATE text already stored in step 1.
        sb.Length = 0

        sb.AppendFormat("INSERT INTO {0} ", sTempTableName)
        ' Each SELECT value lands by position in this list. Adding a column means changing the
        ' CREATE, both inserts and gcTrans.Columns together, or values shift into the wrong
        ' columns.
        sb.Append(" (delete_ind, brand_name, generic_name, default_qty, default_refills, default_sig, default_generic_ok, dose, dose_form_id, dose_form_desc, dose_form_inter, route_id, route_desc, route_abbrev, route_inter, med_class_id, med_cat_class_id, med_cat_class_desc, dea_id, generic_indicator, ahfs_class, drug_form_id, awp, med_source, gcn_seqno, hicl_seqno, available_ind, create_timestamp, c_first_name, c_mi, c_last_name, modify_timestamp, m_first_name, m_mi, m_last_name, ndc_id) ")
        sb.Append("SELECT fdb.delete_ind, ")
        sb.Append(" fdb.brand_name, fdb.generic_name, m.default_qty, m.default_refills, m.default_sig, m.default_generic_ok, ")
        sb.Append(" fdb.dose, fdb.dose_form_id, fdb.dose_form_desc, fdb.dose_form_inter, fdb.route_id, fdb.route_desc, ")
        sb.Append(" fdb.route_abbrev, fdb.route_inter, fdb.med_class_id, fdb.med_cat_class_id, fdb.med_cat_class_desc, fdb.dea_id, fdb.generic_indicator, ")
        sb.Append(" fdb.ahfs_class, fdb.drug_form_id, fdb.awp, fdb.med_source, fdb.gcn_seqno, fdb.hicl_seqno, fdb.available_ind, ")
        ' The two user_mstr joins produce c_first_name/c_mi/c_last_name from um1 (the creator) and
        ' m_first_name/m_mi/m_last_name from um2 (the modifier), purely by position.
        sb.Append(" m.create_timestamp, um1.first_name, um1.mi, um1.last_name, m.modify_timestamp, um2.first_name, um2.mi, um2.last_name, fdb.ndc_id ")
        ' Negative ids are looked up in fdb_medication and keep its own delete_ind. Non-negative
        ' ids use fdb_med_single in step 3. Because the id < 0 and id >= 0 conditions split the
        ' ids, an id of -5 is inserted only here and an id of 0 only in step 3.
        sb.Append(" FROM medication_defaults m JOIN fdb_medication fdb ON m.id = fdb.medid ")
        ' Left joins keep a default whose creator or modifier has no user_mstr row. The name
        ' columns are then null, not the row dropped.
        sb.Append(" LEFT OUTER JOIN user_mstr um1 ON m.created_by = um1.user_id ")
        sb.Append(" LEFT OUTER JOIN user_mstr um2 ON m.modified_by = um2.user_id ")
        sb.Append(" WHERE(m.id < 0) ")
        sb.Append(" and m.object_type = 'Med' ")
        ' Single quotes are doubled so a value such as O'Neil becomes O''Neil and stays inside the
        ' string literal.
        sb.AppendFormat(" and m.enterprise_id = '{0}' ", Replace(sEnterpriseId, "'", "''"))
        sb.AppendFormat(" and m.practice_id = '{0}' ", Replace(sPracticeId, "'", "''"))
        ' iUserId is an Integer, so it needs no quote doubling. It is still written inside quotes,
        ' e.g. 42 becomes '42'.
        sb.AppendFormat(" and m.user_id = '{0}' ", iUserId)

        gacTransTS(2).Sql = sb.ToString

        sb.Length = 0

        sb.AppendFormat("INSERT INTO {0} ", sTempTableName)
        sb.Append(" (delete_ind, brand_name, generic_name, default_qty, default_refills, default_sig, default_generic_ok, dose, dose_form_id, dose_form_desc, dose_form_inter, route_id, route_desc, route_abbrev, route_inter, med_class_id, med_cat_class_id, med_cat_class_desc, dea_id, generic_indicator, ahfs_class, drug_form_id, awp, med_source, gcn_seqno, hicl_seqno, available_ind, create_timestamp, c_first_name, c_mi, c_last_name, modify_timestamp, m_first_name, m_mi, m_last_name, ndc_id) ")
        ' For the fdb_med_single branch, the hidden flag from medication_hidden takes the place of
        ' delete_ind. When no hidden row matches, ISNULL yields 'N'.
        sb.Append("SELECT ISNULL(mh.hidden_flag, 'N') as delete_ind, ")
        sb.Append(" fdb.brand_name, fdb.generic_name, m.default_qty, m.default_refills, m.default_sig, m.default_generic_ok, ")
        sb.Append(" fdb.dose, fdb.dose_form_id, fdb.dose_form_desc, fdb.dose_form_inter, fdb.route_id, fdb.route_desc, ")
        sb.Append(" fdb.route_abbrev, fdb.route_inter, fdb.med_class_id, fdb.med_cat_class_id, fdb.med_cat_class_desc, fdb.dea_id, fdb.generic_indicator, ")
        sb.Append(" fdb.ahfs_class, fdb.drug_form_id, fdb.awp, fdb.med_source, fdb.gcn_seqno, fdb.hicl_seqno, fdb.available_ind, ")
        sb.Append(" m.create_timestamp, um1.first_name, um1.mi, um1.last_name, m.modify_timestamp, um2.first_name, um2.mi, um2.last_name, fdb.ndc_id ")
        sb.Append(" FROM medication_defaults m JOIN fdb_med_single fdb ON m.id = fdb.medid ")
        ' The hidden row must match on medid and on the same enterprise, practice and user. This
        ' way one user's hidden setting does not affect another's rows.
        sb.Append(" LEFT OUTER JOIN medication_hidden mh on m.id = mh.medid AND m.enterprise_id = mh.enterprise_id AND m.practice_id = mh.practice_id AND m.user_id = mh.user_id ")
        sb.Append(" LEFT OUTER JOIN user_mstr um1 ON m.created_by = um1.user_id ")
        sb.Append(" LEFT OUTER JOIN user_mstr um2 ON m.modified_by = um2.user_id ")
        ' This branch covers id >= 0, the complement of step 2, so together the two inserts cover
        ' every sign of id.
        sb.Append(" WHERE(m.id >= 0) ")
        sb.Append(" and m.object_type = 'Med' ")
        ' Same escaping and scoping as step 2, so both halves of the temp table belong to the same
        ' enterprise, practice and user.
        sb.AppendFormat(" and m.enterprise_id = '{0}' ", Replace(sEnterpriseId, "'", "''"))
        sb.AppendFormat(" and m.practice_id = '{0}' ", Replace(sPracticeId, "'", "''"))
        sb.AppendFormat(" and m.user_id = '{0}' ", iUserId)

        gacTransTS(3).Sql = sb.ToString

        ' The final read comes from the temp table alone. Where is Nothing because the scope
        ' filters were already applied when the rows were inserted.
        gcTrans = New MITAREXTransType

        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTempTableName
            ' The same 36 names as the temp table. The rows come back sorted by brand_name,
            ' matching SortOrder = 1 on the Brand Name column.
            .Columns = "delete_ind, brand_name, generic_name, default_qty, default_refills, default_sig, default_generic_ok, dose, dose_form_id, dose_form_desc, dose_form_inter, route_id, route_desc, route_abbrev, route_inter, med_class_id, med_cat_class_id, med_cat_class_desc, dea_id, generic_indicator, ahfs_class, drug_form_id, awp, med_source, gcn_seqno, hicl_seqno, available_ind, create_timestamp, c_first_name, c_mi, c_last_name, modify_timestamp, m_first_name, m_mi, m_last_name, ndc_id "
            .Where = Nothing
            .OrderBy = "order by brand_name"
        End With

        'setup columns
        gacColumns = Nothing
        ' 32 report columns cover all 36 temp columns: 27 single columns (delete_ind through
        ' available_ind) map one to one, plus create date, Created By (3 fields), modify date,
        ' Modified By (3 fields) and ndc_id: 27 + 1 + 3 + 1 + 3 + 1 = 36.
        ReDim gacColumns(32)

        For iIdx = 1 To UBound(gacColumns)
            gacColumns(iIdx) = New MITAREXReportColumns
            ' Every column starts with FilterType 6. Individual columns below override it where
            ' they need another value (4 or 9).
            gacColumns(iIdx).FilterType = 6
        Next

        ' FilterColumn names the temp-table column this report column reads. The names must match
        ' the CREATE text above exactly.
        With gacColumns(1)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            ' ColumnAlias values are numeric ids shared across reports; for example, 1411, 1410
            ' and 1408 reappear on the Qty, Refills and Gen columns of the other two setups.
            .ColumnAlias = 492
        End With

        With gacColumns(2)
            .ColumnName = "Brand Name"
            .ColumnWidth = 93
            .FilterColumn = "brand_name"
            ' This is the only column given a SortOrder, matching the "order by brand_name" set on
            ' gcTrans.
            .SortOrder = 1
            .ColumnAlias = 1413
        End With

        With gacColumns(3)
            .ColumnName = "Generic Name"
            .ColumnWidth = 93
            .FilterColumn = "generic_name"
            .ColumnAlias = 1412
        End With

        With gacColumns(4)
            .ColumnName = "Qty"
            .ColumnWidth = 36
            .FilterColumn = "default_qty"
            .ColumnAlias = 1411
        End With

        With gacColumns(5)
            .ColumnName = "Refills"
            .ColumnWidth = 36
            .FilterColumn = "default_refills"
            .ColumnAlias = 1410
        End With

        With gacColumns(6)
            .ColumnName = "Sig"
            .ColumnWidth = 93
            .FilterColumn = "default_sig"
            .ColumnAlias = 1409
        End With

        ' Gen (default_generic_ok) uses FilterType 4 instead of the default 6. The same column is
        ' set up the same way in the ETC and med concept reports.
        With gacColumns(7)
            .ColumnName = "Gen"
            .ColumnWidth = 24
            .FilterColumn = "default_generic_ok"
            .FilterType = 4
            .ColumnAlias = 1408
        End With

        With gacColumns(8)
            .ColumnName = "Dose"
            .ColumnWidth = 60
            .FilterColumn = "dose"
            .ColumnAlias = 1407
        End With

        With gacColumns(9)
            .ColumnName = "Dose ID"
            ' A width of 0 is used for several detail columns here. Route ID below uses -1
            ' instead.
            .ColumnWidth = 0
            .FilterColumn = "dose_form_id"
            .ColumnAlias = 1406
        End With

        With gacColumns(10)
            .ColumnName = "Dose Desc"
            .ColumnWidth = 0
            .FilterColumn = "dose_form_desc"
            .ColumnAlias = 1405
        End With

        With gacColumns(11)
            .ColumnName = "Form"
            .ColumnWidth = 93
            .FilterColumn = "dose_form_inter"
            .FilterType = 6
            .ColumnAlias = 1404
        End With

        With gacColumns(12)
            .ColumnName = "Route ID"
            .ColumnWidth = -1
            .FilterColumn = "route_id"
            .ColumnAlias = 1403
        End With

        With gacColumns(13)
            .ColumnName = "Route"
            .ColumnWidth = 93
            .FilterColumn = "route_desc"
            .FilterType = 6
            .ColumnAlias = 1402
        End With

        With gacColumns(14)
            .ColumnName = "Rte Abbrev"
            .ColumnWidth = 0
            .FilterColumn = "route_abbrev"
            .ColumnAlias = 1401
        End With

        With gacColumns(15)
            .ColumnName = "Rte Inter"
            .ColumnWidth = 0
            .FilterColumn = "route_inter"
            .ColumnAlias = 1400
        End With

        With gacColumns(16)
            .ColumnName = "Cls ID"
            .ColumnWidth = 0
            .FilterColumn = "med_class_id"
            .ColumnAlias = 1399
        End With

        With gacColumns(17)
            .ColumnName = "Category ID"
            .ColumnWidth = 0
            .FilterColumn = "med_cat_class_id"
            .ColumnAlias = 985
        End With

        With gacColumns(18)
            .ColumnName = "Category"
            .ColumnWidth = 93
            .FilterColumn = "med_cat_class_desc"
            .FilterType = 6
            .ColumnAlias = 1043
        End With

        With gacColumns(19)
            .ColumnName = "DEA Class"
            .ColumnWidth = 24
            .FilterColumn = "dea_id"
            .FilterType = 6
            .ColumnAlias = 1398
        End With

        ' A second column is also titled Gen but reads generic_indicator from the drug data, not
        ' the default_generic_ok setting in column 7.
        With gacColumns(20)
            .ColumnName = "Gen"
            .ColumnWidth = 24
            .FilterColumn = "generic_indicator"
            ' FormatCol 45 is applied to the Hid, Gen and Avail indicator columns, which hold
            ' one-character values.
            .FormatCol = 45
            .ColumnAlias = 1397
        End With

        With gacColumns(21)
            .ColumnName = "AHFS Cls"
            .ColumnWidth = 0
            .FilterColumn = "ahfs_class"
            .ColumnAlias = 1414
        End With

        With gacColumns(22)
            .ColumnName = "Drug Fm ID"
            .ColumnWidth = 0
            .FilterColumn = "drug_form_id"
            .ColumnAlias = 1395
        End With

        With gacColumns(23)
            .ColumnName = "AWP"
            .ColumnWidth = 0
            .FilterColumn = "awp"
            .ColumnAlias = 1394
        End With

        With gacColumns(24)
            .ColumnName = "Med Src"
            .ColumnWidth = 33
            .FilterColumn = "med_source"
            .FilterType = 6
            .ColumnAlias = 1393
        End With

        With gacColumns(25)
            .ColumnName = "GCN Seq"
            .ColumnWidth = 0
            .FilterColumn = "gcn_seqno"
            .ColumnAlias = 1392
        End With

        With gacColumns(26)
            .ColumnName = "HICL Seq"
            .ColumnWidth = 0
            .FilterColumn = "hicl_seqno"
            .ColumnAlias = 1391
        End With

        With gacColumns(27)
            .ColumnName = "Avail"
            .ColumnWidth = 27
            .FilterColumn = "available_ind"
            .FormatCol = 45
            .ColumnAlias = 1422
        End With

        With gacColumns(28)
            ' The Crt Dt and Mod Dt columns pair FormatCol 39 with FilterType 9. All three reports
            ' use the same pairing for their timestamp columns.
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .FilterType = 9
            .ColumnAlias = 64
        End With

        With gacColumns(29)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            ' FilterColumn lists the creator name last, first, mi, while SQLColumn lists it first,
            ' mi, last. One report column therefore stands for three temp-table fields, in a
            ' different order for each property.
            .FilterColumn = "c_last_name, c_first_name, c_mi"
            .SQLColumn = "c_first_name, c_mi, c_last_name"
            ' FormatCol 16 is used only on the two multi-field name columns, in all three reports.
            .FormatCol = 16
            .ColumnAlias = 65
        End With

        With gacColumns(30)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 66
            .FilterType = 9
        End With

        With gacColumns(31)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            ' Same layout as Created By, but on the m_ prefixed fields that came from the um2
            ' (modifier) join.
            .FilterColumn = "m_last_name, m_first_name, m_mi"
            .SQLColumn = "m_first_name, m_mi, m_last_name"
            .FormatCol = 16
            .ColumnAlias = 67
        End With

        With gacColumns(32)
            .ColumnName = "ndc_id"
            .ColumnWidth = 69
            .FilterColumn = "ndc_id"
            ' ndc_id is the only column flagged as a drill column in this report.
            .DrillColumn = True
            .FilterType = 6
            .ColumnAlias = 1421
        End With

    End Sub


    ''' <summary>
    ''' setup file maint report - etc defaults
    ''' </summary>
    ''' <param name="sEnterpriseId">enterprise id</param>
    ''' <param name="sPracticeId">practice id</param>
    ''' <param name="iUserId">user id </param>
    ''' <facdesc>function sets up etc defaults report</facdesc>
    ''' <remarks>
    ''' NO FUNCTION CALLS TO THE BES !! sql only. NO CASE SELECTS/statements
    ''' </remarks>
    Public Sub NGSetupEtcDefaults(ByVal sEnterpriseId As String, _
                                  ByVal sPracticeId As String, _
                                  ByVal iUserId As Integer)

        ' This report has no temp table or step array. The globals from a previous medication
        ' setup are left as they were, and only gcTrans and gacColumns are assigned.
        gcTrans = New MITAREXTransType
        Dim iIdx As Short

        Dim sBufTable As New System.Text.StringBuilder
        Dim sBufWhere As New System.Text.StringBuilder
        ' The table text is a complete FROM expression with aliases m, etc, um1 and um2.
        ' gcTrans.Table receives it verbatim, not a single table name.
        sBufTable.Append(" medication_defaults m ")
        ' The inner join drops any ETC default whose id has no matching etc_id in retctbl0. The
        ' left joins below only add names and never remove rows.
        sBufTable.Append(" INNER JOIN retctbl0 etc on etc.etc_id = m.id ")
        sBufTable.Append(" LEFT OUTER JOIN user_mstr um1 ON m.created_by = um1.user_id ")
        sBufTable.Append(" LEFT OUTER JOIN user_mstr um2 ON m.modified_by = um2.user_id ")

        ' The WHERE keyword is part of this text, and gcTrans.Where receives it whole. Here the
        ' filters apply at select time rather than during staging.
        sBufWhere.Append(" WHERE m.object_type = 'ETC' ")
        sBufWhere.AppendFormat(" AND m.enterprise_id = '{0}' ", Replace(sEnterpriseId, "'", "''"))
        sBufWhere.AppendFormat(" AND m.practice_id = '{0}' ", Replace(sPracticeId, "'", "''"))
        ' Same quoting as the medication report: the enterprise and practice ids have quotes
        ' doubled, and the integer user id is formatted inside quotes.
        sBufWhere.AppendFormat(" AND m.user_id = '{0}' ", iUserId)

        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sBufTable.ToString
            .Where = sBufWhere.ToString
            ' Column references carry table aliases because the query runs directly over the join.
            ' The two name triples are both first_name/mi/last_name, told apart only by um1 and
            ' um2.
            .Columns = "etc_name, m.default_qty, m.default_refills, m.default_generic_ok, m.create_timestamp, um1.first_name, um1.mi, um1.last_name, m.modify_timestamp, um2.first_name, um2.mi, um2.last_name "
            .OrderBy = "order by etc_name"
        End With

        'setup columns
        gacColumns = Nothing
        ' Eight columns; index 0 stays Nothing as in the medication report.
        ReDim gacColumns(8)

        For iIdx = 1 To UBound(gacColumns)
            gacColumns(iIdx) = New MITAREXReportColumns
            gacColumns(iIdx).FilterType = 6
        Next

        ' The name column reuses alias 1413 (Brand Name in the medication report), and FilterType
        ' 4 makes it differ from the default 6.
        With gacColumns(1)
            .ColumnName = "ETC Name"
            .ColumnWidth = 146
            .FilterColumn = "etc_name"
            .FilterType = 4
            .ColumnAlias = 1413
        End With

        With gacColumns(2)
            .ColumnName = "Qty"
            .ColumnWidth = 36
            .FilterColumn = "default_qty"
            .ColumnAlias = 1411
        End With

        With gacColumns(3)
            .ColumnName = "Refills"
            .ColumnWidth = 36
            .FilterColumn = "default_refills"
            .ColumnAlias = 1410
        End With

        With gacColumns(4)
            .ColumnName = "Gen"
            .ColumnWidth = 24
            .FilterColumn = "default_generic_ok"
            .FilterType = 4
            .ColumnAlias = 1408
        End With

        With gacColumns(5)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            ' Filter columns point into the live join, so the date columns carry the m. prefix.
            ' The name columns use um1./um2. instead of the c_/m_ names that exist only in the
            ' medication temp table.
            .FilterColumn = "m.create_timestamp"
            .FormatCol = 39
            .FilterType = 9
            .ColumnAlias = 64
        End With

        With gacColumns(6)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            ' As in the medication report, filtering lists last name first, while SQLColumn
            ' selects first, mi, last from the creator join.
            .FilterColumn = "um1.last_name, um1.first_name, um1.mi"
            .SQLColumn = "um1.first_name, um1.mi, um1.last_name"
            .FormatCol = 16
            .ColumnAlias = 65
        End With

        With gacColumns(7)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "m.modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 66
            .FilterType = 9
        End With

        With gacColumns(8)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            ' These are the modifier's fields from the um2 join; changing the alias in the table
            ' text means changing it here too.
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = 16
            .ColumnAlias = 67
        End With

    End Sub

    ''' <summary>
    ''' setup file maint report - med concept defaults
    ''' </summary>
    ''' <param name="sEnterpriseId">enterprise id</param>
    ''' <param name="sPracticeId">practice id</param>
    ''' <param name="iUserId">user id </param>
    ''' <facdesc>function sets up med concept defaults report</facdesc>
    ''' <remarks>
    ''' NO FUNCTION CALLS TO THE BES !! sql only. NO CASE SELECTS/statements
    ''' </remarks>
    Public Sub NGSetupMedConceptDefaults(ByVal sEnterpriseId As String, _
                                         ByVal sPracticeId As String, _
                                         ByVal iUserId As Integer)

        ' Same shape as the ETC setup: direct select with no temp table, only gcTrans and
        ' gacColumns assigned. The rows it reads are those with object_type 'MedConcept'.
        gcTrans = New MITAREXTransType
        Dim iIdx As Short

        Dim sBufTable As New System.Text.StringBuilder
        Dim sBufWhere As New System.Text.StringBuilder
        sBufTable.Append(" medication_defaults m ")
        ' The DISTINCT subquery collapses repeated search rows to one per (med_name_id, med_name)
        ' pair, so three identical search rows yield one report row. An id with two different
        ' names still joins twice.
        sBufTable.Append(" INNER JOIN (SELECT distinct med_name_id, med_name FROM fdb_med_name_search_mstr) f ON f.med_name_id = m.id ")
        sBufTable.Append(" LEFT OUTER JOIN user_mstr um1 ON m.created_by = um1.user_id ")
        sBufTable.Append(" LEFT OUTER JOIN user_mstr um2 ON m.modified_by = um2.user_id ")

        ' Each default row is picked by object_type together with the three scope values; the
        ' three setups differ here by 'Med', 'ETC' and 'MedConcept'.
        sBufWhere.Append(" WHERE m.object_type = 'MedConcept' ")
        sBufWhere.AppendFormat(" AND m.enterprise_id = '{0}' ", Replace(sEnterpriseId, "'", "''"))
        sBufWhere.AppendFormat(" AND m.practice_id = '{0}' ", Replace(sPracticeId, "'", "''"))
        ' The integer user id is formatted into quotes, the same way as in the other two setups.
        sBufWhere.AppendFormat(" AND m.user_id = '{0}' ", iUserId)

        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sBufTable.ToString
            .Where = sBufWhere.ToString
            ' f.med_name comes from the deduplicated subquery. Ordering by it matches the first
            ' report column.
            .Columns = "f.med_name, m.default_qty, m.default_refills, m.default_generic_ok, m.create_timestamp, um1.first_name, um1.mi, um1.last_name, m.modify_timestamp, um2.first_name, um2.mi, um2.last_name "
            .OrderBy = "order by f.med_name"
        End With

        'setup columns
        gacColumns = Nothing
        ' Eight columns with the same layout as the ETC report. Only the first column differs,
        ' showing the concept name instead of the ETC name.
        ReDim gacColumns(8)

        For iIdx = 1 To UBound(gacColumns)
            gacColumns(iIdx) = New MITAREXReportColumns
            gacColumns(iIdx).FilterType = 6
        Next

        ' This name column also reuses alias 1413 and FilterType 4, like the ETC Name and Brand
        ' Name columns before it.
        With gacColumns(1)
            .ColumnName = "Med Concept Name"
            .ColumnWidth = 146
            .FilterColumn = "f.med_name"
            .FilterType = 4
            .ColumnAlias = 1413
        End With

        With gacColumns(2)
            .ColumnName = "Qty"
            .ColumnWidth = 36
            .FilterColumn = "default_qty"
            .ColumnAlias = 1411
        End With

        With gacColumns(3)
            .ColumnName = "Refills"
            .ColumnWidth = 36
            .FilterColumn = "default_refills"
            .ColumnAlias = 1410
        End With

        With gacColumns(4)
            .ColumnName = "Gen"
            .ColumnWidth = 24
            .FilterColumn = "default_generic_ok"
            .FilterType = 4
            .ColumnAlias = 1408
        End With

        With gacColumns(5)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            ' Qualified with m. because the filter is applied to the live join, not to a temp
            ' table.
            .FilterColumn = "m.create_timestamp"
            .FormatCol = 39
            .FilterType = 9
            .ColumnAlias = 64
        End With

        With gacColumns(6)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            ' The creator name again filters last, first, mi but is selected first, mi, last
            ' through the um1 join.
            .FilterColumn = "um1.last_name, um1.first_name, um1.mi"
            .SQLColumn = "um1.first_name, um1.mi, um1.last_name"
            .FormatCol = 16
            .ColumnAlias = 65
        End With

        With gacColumns(7)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "m.modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 66
            .FilterType = 9
        End With

        With gacColumns(8)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            ' The modifier's name fields come from um2; they must stay consistent with the alias
            ' used in the table text above.
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = 16
            .ColumnAlias = 67
        End With

    End Sub

End Module
