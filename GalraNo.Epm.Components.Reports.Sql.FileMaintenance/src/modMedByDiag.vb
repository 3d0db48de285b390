' Builds the shared setup for a report that lists medications linked to ICD-9 diagnoses, staged
' through one temp table. gacTransTS gets three SQL statements: slot 1 creates the temp table, and
' slots 2 and 3 fill it from medid_diagnosis_mstr, one for non-negative medids and one for
' negative ones. gcTrans then selects every temp-table row ordered by description and icd_code,
' and gacColumns sets how those fields appear in the report. The temp-table name, the column lists
' of the CREATE, both INSERTs and gcTrans.Columns, and the FilterColumn of each report column must
' all agree.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports System.Text

Module modMedByDiag
    Public Sub NGSetupMedicationByDiag()
        Dim i As Short
        Dim sTempTableName As String
        Dim sb As StringBuilder
        Dim sSql As String

        ReDim gacTempTbls(0)
        ReDim gacTempTbls(1)
        ' The first ReDim clears the array, and index 0 is left unused; the loop fills slots 1 to
        ' UBound, so the one temp table lives in slot 1.
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo
        Next i
        ' This one name is reused by the CREATE, both INSERTs and gcTrans.Table, so all four
        ' statements address the same temp table.
        sTempTableName = gcReportMisc.GetRptTempTableName(gc_sTEMP_TABLE_PREFIX_DIAG_MSTR)
        With gacTempTbls(1)
            .TempTblName = sTempTableName
            .TempTblType = gc_iTEMP_TABLE_SQL_TYPE
            .TempTblAll = True
        End With

        ReDim gacTransTS(0)
        ReDim gacTransTS(3)
        ' gayFilterSQLType runs parallel to gacTransTS: both are sized 0 to 3, and slot i of each
        ' describes statement i, with all three tagged gc_iSQL_TYPE_MSTR.
        ReDim gayFilterSQLType(0)
        ReDim gayFilterSQLType(3)
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = gc_iSQL_TYPE_MSTR
        Next i

        ' The columns listed here, in this order, must match the column lists of both INSERTs and
        ' gcTrans.Columns, so adding or renaming one means editing all four places.
        sb = New StringBuilder()
        sb.Append(" (")
        sb.Append(" icd_code varchar(10), ")
        sb.Append(" description varchar(255) ,")
        sb.Append(" brand_name varchar(35) null,")
        sb.Append(" generic_name varchar(35) null,")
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
        sb.Append(" ahfs_class varchar(6) null,")
        sb.Append(" drug_form_id char(1) null,")
        sb.Append(" awp varchar(9) null,")
        sb.Append(" med_source int null,")
        sb.Append(" gcn_seqno int null,")
        sb.Append(" hicl_seqno varchar(6) null,")
        sb.Append(" modify_timestamp datetime,")
        sb.Append(" m_first_name varchar(13) null,")
        sb.Append(" m_mi varchar(1) null,")
        sb.Append(" m_last_name varchar(18) null ) ")

        ' Statement 1 is the gcODBC prefix for the table name, then the column list above, then
        ' the gcODBC on-commit suffix; the inserts in slots 2 and 3 need this table to exist
        ' first.
        sSql = gcODBC.CreateTempTableConversion(sTempTableName, Nothing) & sb.ToString & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = sSql

        ' Setting Length to 0 empties the builder for reuse; without it, statement 2 would begin
        ' with the CREATE text.
        sb.Length = 0
        sb.AppendFormat("INSERT INTO {0} ", sTempTableName)
        sb.Append(" (icd_code, description, brand_name, generic_name, dose, dose_form_id, dose_form_desc, dose_form_inter, route_id, route_desc, route_abbrev, route_inter, med_class_id, med_cat_class_id, med_cat_class_desc, dea_id, ahfs_class, drug_form_id, awp, med_source, gcn_seqno, hicl_seqno, modify_timestamp, m_first_name, m_mi, m_last_name ) ")
        sb.Append("SELECT dm.icd_code, i.description, fdb.brand_name, fdb.generic_name, dose, dose_form_id, dose_form_desc, dose_form_inter, route_id, route_desc, route_abbrev, route_inter, med_class_id, med_cat_class_id, med_cat_class_desc, dea_id, ahfs_class, drug_form_id, awp, med_source, gcn_seqno, hicl_seqno, dm.modify_timestamp, um2.first_name, um2.mi, um2.last_name ")
        sb.Append(" FROM medid_diagnosis_mstr dm ")
        ' The inner joins drop any mapping whose icd_code or medid has no match, while the LEFT
        ' JOIN keeps rows with no matching user and leaves m_first_name, m_mi and m_last_name
        ' null.
        sb.Append(" JOIN icd9cm_code_mstr i ON dm.icd_code = i.icd9cm_code_id ")
        sb.Append(" JOIN fdb_med_single fdb ON dm.medid = fdb.medid ")
        sb.Append(" LEFT OUTER JOIN user_mstr um2 ON dm.modified_by = um2.user_id ")
        ' The two inserts split rows by the sign of medid: medid 0 or 7 comes through here from
        ' fdb_med_single, and medid -3 comes through the next insert from fdb_medication, so no
        ' row is inserted twice.
        sb.Append(" WHERE dm.medid >= 0 ")
        ' Only rows with icd_code_type '9' are copied, in line with the join to the ICD-9 code
        ' table.
        sb.Append(" AND dm.icd_code_type = '9' ")
        gacTransTS(2).Sql = sb.ToString()

        sb.Length = 0
        sb.AppendFormat("INSERT INTO {0} ", sTempTableName)
        sb.Append(" (icd_code, description, brand_name, generic_name, dose, dose_form_id, dose_form_desc, dose_form_inter, route_id, route_desc, route_abbrev, route_inter, med_class_id, med_cat_class_id, med_cat_class_desc, dea_id, ahfs_class, drug_form_id, awp, med_source, gcn_seqno, hicl_seqno, modify_timestamp, m_first_name, m_mi, m_last_name ) ")
        sb.Append("SELECT dm.icd_code, i.description, fdb.brand_name, fdb.generic_name, dose, dose_form_id, dose_form_desc, dose_form_inter, route_id, route_desc, route_abbrev, route_inter, med_class_id, med_cat_class_id, med_cat_class_desc, dea_id, ahfs_class, drug_form_id, awp, med_source, gcn_seqno, hicl_seqno, dm.modify_timestamp, um2.first_name, um2.mi, um2.last_name ")
        sb.Append(" FROM medid_diagnosis_mstr dm ")
        sb.Append(" JOIN icd9cm_code_mstr i ON dm.icd_code = i.icd9cm_code_id ")
        ' This is the same statement as slot 2 except for this source table and the medid < 0 test
        ' below, so keep the two column lists identical.
        sb.Append(" JOIN fdb_medication fdb ON dm.medid = fdb.medid ")
        sb.Append(" LEFT OUTER JOIN user_mstr um2 ON dm.modified_by = um2.user_id ")
        sb.Append(" WHERE dm.medid < 0 ")
        sb.Append(" AND dm.icd_code_type = '9' ")
        gacTransTS(3).Sql = sb.ToString()

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTempTableName
            .Columns = "icd_code, description, brand_name, generic_name, dose, dose_form_id, dose_form_desc, dose_form_inter, route_id, route_desc, route_abbrev, route_inter, med_class_id, med_cat_class_id, med_cat_class_desc, dea_id, ahfs_class, drug_form_id, awp, med_source, gcn_seqno, hicl_seqno, modify_timestamp, m_first_name, m_mi, m_last_name"
            ' No WHERE is needed because the inserts already filtered the rows, so every row of
            ' the temp table is returned.
            .Where = vbNullString
            .OrderBy = "order by description, icd_code"
        End With

        ReDim gacColumns(0)
        ' Slots 1 to 23 follow the first 23 selected columns in order, and slot 24 covers the
        ' three name parts, so 24 slots span all 26 selected columns. Each slot starts with
        ' FilterType 6, which columns 8, 10, 15, 16 and 20 set again to the same value.
        ReDim gacColumns(24)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New MITAREXReportColumns
            gacColumns(i).FilterType = 6
        Next i

        With gacColumns(1)
            .ColumnName = "Diag"
            .ColumnWidth = 60
            .FilterColumn = "icd_code"
            ' Diag is the only column marked as a drill column.
            .DrillColumn = True
            .ColumnAlias = 1217
        End With
        With gacColumns(2)
            .ColumnName = "Description"
            .ColumnWidth = 60
            .ColumnType = 19
            .FilterColumn = "description"
            ' Description and Brand Name both carry SortOrder 1 and no other column sets one,
            ' while gcTrans orders by description and then icd_code.
            .SortOrder = 1
            .ColumnAlias = 702
        End With
        With gacColumns(3)
            .ColumnName = "Brand Name"
            .ColumnWidth = 120
            .FilterColumn = "brand_name"
            .SortOrder = 1
            .ColumnAlias = 1413
        End With
        With gacColumns(4)
            .ColumnName = "Generic Name"
            .ColumnWidth = 120
            .FilterColumn = "generic_name"
            .ColumnAlias = 1412
        End With
        With gacColumns(5)
            .ColumnName = "Dose"
            .ColumnWidth = 60
            .FilterColumn = "dose"
            .ColumnAlias = 1407
        End With
        With gacColumns(6)
            .ColumnName = "Dose ID"
            ' Dose ID and Dose Desc take gc_lHIDDEN_COL_WIDTH rather than a literal width, as do
            ' the Rte, Cls, Category ID, AHFS and Drug Fm columns below; Route ID uses
            ' gc_lDFLT_COL_WIDTH instead.
            .ColumnWidth = gc_lHIDDEN_COL_WIDTH
            .FilterColumn = "dose_form_id"
            .ColumnAlias = 1406
        End With
        With gacColumns(7)
            .ColumnName = "Dose Desc"
            .ColumnWidth = gc_lHIDDEN_COL_WIDTH
            .FilterColumn = "dose_form_desc"
            .ColumnAlias = 1405
        End With
        With gacColumns(8)
            .ColumnName = "Form"
            .ColumnWidth = 120
            .FilterColumn = "dose_form_inter"
            .FilterType = 6
            .ColumnAlias = 1404
        End With
        With gacColumns(9)
            .ColumnName = "Route ID"
            .ColumnWidth = gc_lDFLT_COL_WIDTH
            .FilterColumn = "route_id"
            .ColumnAlias = 1403
        End With
        With gacColumns(10)
            .ColumnName = "Route"
            .ColumnWidth = 93
            .FilterColumn = "route_desc"
            .FilterType = 6
            .ColumnAlias = 1402
        End With
        With gacColumns(11)
            'hidden for master
            .ColumnName = "Rte Abbrev"
            .ColumnWidth = gc_lHIDDEN_COL_WIDTH
            .FilterColumn = "route_abbrev"
            .ColumnAlias = 1401
        End With
        With gacColumns(12)
            'hidden for master
            .ColumnName = "Rte Inter"
            .ColumnWidth = gc_lHIDDEN_COL_WIDTH
            .FilterColumn = "route_inter"
            .ColumnAlias = 1400
        End With
        With gacColumns(13)
            'hidden for master
            .ColumnName = "Cls ID"
            .ColumnWidth = gc_lHIDDEN_COL_WIDTH
            .FilterColumn = "med_class_id"
            .ColumnAlias = 1399
        End With
        With gacColumns(14)
            'hidden for master
            .ColumnName = "Category ID"
            .ColumnWidth = gc_lHIDDEN_COL_WIDTH
            .FilterColumn = "med_cat_class_id"
            .ColumnAlias = 985
        End With
        With gacColumns(15)
            .ColumnName = "Category"
            .ColumnWidth = 93
            .FilterColumn = "med_cat_class_desc"
            .FilterType = 6
            .ColumnAlias = 1043
        End With
        With gacColumns(16)
            .ColumnName = "DEA Class"
            .ColumnWidth = 24
            .FilterColumn = "dea_id"
            .FilterType = 6
            .ColumnAlias = 1398
        End With
        With gacColumns(17)
            .ColumnName = "AHFS Cls"
            .ColumnWidth = gc_lHIDDEN_COL_WIDTH
            .FilterColumn = "ahfs_class"
            .ColumnAlias = 1414
        End With
        With gacColumns(18)
            .ColumnName = "Drug Fm ID"
            .ColumnWidth = gc_lHIDDEN_COL_WIDTH
            .FilterColumn = "drug_form_id"
            .ColumnAlias = 1395
        End With
        With gacColumns(19)
            .ColumnName = "AWP"
            ' AWP, GCN Seq and HICL Seq use a literal width of 0 rather than gc_lHIDDEN_COL_WIDTH.
            .ColumnWidth = 0
            .FilterColumn = "awp"
            .ColumnAlias = 1394
        End With
        With gacColumns(20)
            .ColumnName = "Med Src"
            .ColumnWidth = 33
            .FilterColumn = "med_source"
            .FilterType = 6
            .ColumnAlias = 1393
        End With
        With gacColumns(21)
            .ColumnName = "GCN Seq"
            .ColumnWidth = 0
            .FilterColumn = "gcn_seqno"
            .ColumnAlias = 1392
        End With
        With gacColumns(22)
            .ColumnName = "HICL Seq"
            .ColumnWidth = 0
            .FilterColumn = "hicl_seqno"
            .ColumnAlias = 1391
        End With
        With gacColumns(23)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 66
            ' Mod Dt is the only column whose FilterType is changed from the default 6, here to 9,
            ' and it is paired with FormatCol 39.
            .FilterType = 9
        End With
        With gacColumns(24)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            ' FilterColumn lists the name parts last name first, while SQLColumn lists them first
            ' name first. Both must name the m_ columns of the temp table, which are null when the
            ' LEFT JOIN finds no user.
            .FilterColumn = "m_last_name, m_first_name, m_mi"
            .SQLColumn = "m_first_name, m_mi, m_last_name"
            .FormatCol = 16
            .ColumnAlias = 67
        End With
    End Sub
End Module
