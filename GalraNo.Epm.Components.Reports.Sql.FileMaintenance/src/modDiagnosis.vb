''' <summary>
''' Sets up the shared report state for the diagnosis code master reports. NGSetupDiagnosis picks
''' one of two private builders by option text, and each builder rebuilds gacTempTbls,
''' gacFilterFields, gcTrans and gacColumns from scratch. Temp table names come from gcReportMisc
''' and are stored in temp-table entries. The same names are spliced into AND fragments on the
''' matching filter fields, so one name links the two arrays. The general-mappings variant adds the
''' diag_mapping_xref join, three mapping temp tables and five more columns than the plain master
''' list.
''' </summary>
Module modDiagnosis

    Public Sub NGSetupDiagnosis(ByVal sOption As String)


        ' Options are compared as whole strings. Text that matches neither case does nothing, so
        ' every global stays as the previous setup left it.
        Select Case sOption
            Case "Diagnosis Code Master"
                NGSetupDiagCodeMstr()
            Case "Diagnosis Code Master With General Mappings"
                NGSetupDiagCodeGnrlMstr()
        End Select


    End Sub
    ''' <summary>
    ''' Four temp-table entries and four filter fields are built before the select, and entry n in
    ''' one array carries the same type value as entry n in the other.
    ''' </summary>
    Private Sub NGSetupDiagCodeGnrlMstr()
        '/***********************************************************************
        ' * Description: Provides the setup for the Diagnosis Code Master
        ' *     Report along with the temp tables for those libraries chosen
        ' *     by the user, any pop-up helps created for the user to specify
        ' *     UDC values.
        ' *   *Notes: Temp tables gacTempTbls are used in this setup for filters.
        ' *           See the Filters section for use.
        ' *
        ' *  Create SELECT Statement based on the selected columns from the
        ' *                  Temp Tables for Libraries.
        ' *  The column pairs are separated by a colon (Column Name:Column ID).
        ' *  Loop through the columns for a specific table type and build the select
        ' *  statement. The format for the select statment is
        ' *  SELECT
        ' *  Col1, Col2
        ' *  FROM
        ' *  Table1, Table2
        ' *  WHERE
        ' *  Table1.Col = Table2.Col
        ' *
        ' * Parameters: None
        ' ***********************************************************************/


        '/--- Create the empty Temp table holder

        gacTempTbls = Nothing
        ' Slots 0 to 4 exist. Slots 1 to 4 are filled below, one for the library and one for each
        ' of the three mapping codes.
        ReDim gacTempTbls(4)     '-- Array is zero based.

        '/----Redim only works on last dimension: Array is zero based.
        Dim liTbl As Short
        For liTbl = 1 To UBound(gacTempTbls)
            gacTempTbls(liTbl) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next liTbl

        Dim sLibraryTempTable As String
        Dim sDiagCode1TempTable As String
        Dim sDiagCode2TempTable As String
        Dim sDiagCode3TempTable As String

        ' Each name is fetched once into a local, so the temp-table entry and the SQL fragment
        ' below quote exactly the same table name.
        sLibraryTempTable = gcReportMisc.GetRptTempTableName("LB") '/ Library

        sDiagCode1TempTable = gcReportMisc.GetRptTempTableName("D1") '/diagnosis_code_1
        sDiagCode2TempTable = gcReportMisc.GetRptTempTableName("D2") '/diagnosis_code_2
        sDiagCode3TempTable = gcReportMisc.GetRptTempTableName("D3") '/diagnosis_code_3


        '/---- Create the Temp tables.
        With gacTempTbls(1)
            .TempTblName = sLibraryTempTable
            .TempTblType = NGEPMLibTypes.NGEPMLibTypeLibrary
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = sDiagCode1TempTable
            .TempTblType = NGEPMDiagMappingLib.NGEPMDiagCode1Type
            .TempTblAll = True
        End With

        With gacTempTbls(3)
            .TempTblName = sDiagCode2TempTable
            .TempTblType = NGEPMDiagMappingLib.NGEPMDiagCode2Type
            .TempTblAll = True
        End With

        With gacTempTbls(4)
            .TempTblName = sDiagCode3TempTable
            .TempTblType = NGEPMDiagMappingLib.NGEPMDiagCode3Type
            .TempTblAll = True
        End With
        '/----Create the filter array
        '/---- Redim only works on last dimension: Array is zero based.
        gacFilterFields = Nothing    '-- Set = nothing recovers memory.

        ' Filter field n pairs with temp table n. Both use the same type value, such as
        ' NGEPMDiagCode1Type for slot 2, and the fragment names that slot's table.
        ReDim gacFilterFields(4)
        For liTbl = 1 To UBound(gacFilterFields)
            gacFilterFields(liTbl) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        Next liTbl


        'Library
        With gacFilterFields(1)
            .DataType = 21
            .TabType = NGEPMLibTypes.NGEPMLibTypeLibrary
            .SQLStatement = -1   '-1 = True
            ' The fragment starts with AND, so it only fits after an existing condition such as
            ' the Where set on gcTrans. Once added, it limits rows to libraries listed in the
            ' library temp table.
            .TempTableSQL = "AND l.library_id = " & sLibraryTempTable & ".library_id"
            .IncludeFilter = True
        End With

        'diag_code_map_1
        With gacFilterFields(2)
            .DataType = 21
            .TabType = NGEPMDiagMappingLib.NGEPMDiagCode1Type
            .SQLStatement = -1   '-1 = True
            ' dmx comes from a left outer join, so for a diagnosis with no mapping row,
            ' dmx.diag_code_map_1 is null and this equality cannot hold. Once this fragment is
            ' added, such diagnoses drop out.
            .TempTableSQL = "AND dmx.diag_code_map_1 = " & sDiagCode1TempTable & ".diag_code_map_1"
            .IncludeFilter = True
        End With

        'diag_code_map_2
        With gacFilterFields(3)
            .DataType = 21
            .TabType = NGEPMDiagMappingLib.NGEPMDiagCode2Type
            .SQLStatement = -1   '-1 = True
            .TempTableSQL = "AND dmx.diag_code_map_2 = " & sDiagCode2TempTable & ".diag_code_map_2"
            .IncludeFilter = True
        End With

        'diag_code_map_3
        With gacFilterFields(4)
            .DataType = 21
            .TabType = NGEPMDiagMappingLib.NGEPMDiagCode3Type
            .SQLStatement = -1   '-1 = True
            .TempTableSQL = "AND dmx.diag_code_map_3 = " & sDiagCode3TempTable & ".diag_code_map_3"
            .IncludeFilter = True
        End With

        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType

        With gcTrans
            .Init()
            .Trans = "select"
            ' diagnosis_code_mstr drives the query. The xref join needs both code id and library
            ' id to match, and a diagnosis with several xref rows appears once per row. The two
            ' mstr_lists joins test mstr_list_type inside ON, so a diagnosis with no subgroup
            ' keeps its row, with null descriptions. library_mstr and ICD9CM_code_mstr follow
            ' after a comma and are tied in only by the Where clause.
            .Table = "diagnosis_code_mstr dm  left outer join diag_mapping_xref dmx ON (dm.icd9cm_code_id = dmx.diagnosis_code_id and dm.diagnosis_code_lib_id = dmx.diagnosis_code_lib_id) left outer join mstr_lists ml on dm.diagnosis_subgroup1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'diagnosis_subgrouping' left outer join mstr_lists ml2 on dm.diagnosis_subgroup2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'diagnosis_subgrouping' , library_mstr l, ICD9CM_code_mstr icm  "

            ' Seventeen fields, one per report column in the same order, from field 1 for column 1
            ' Library Name through field 17 for column 17 Hid.
            .Columns = "l.description, dm.description, dm.user_description, dm.icd9cm_code_id, icm.eff_date, icm.exp_date, ml.mstr_list_item_desc, ml2.mstr_list_item_desc, icm.icd_type, dmx.diag_code_map_1, dmx.diag_code_map_2, dmx.diag_code_map_3, dmx.eff_date, dmx.exp_date, dm.pregnancy_ind, l.library_id, dm.delete_ind "
            ' These conditions sit in WHERE, so unlike the outer-joined tables, a diagnosis with
            ' no matching library row or ICD9CM_code_mstr row is excluded.
            .Where = "where dm.diagnosis_code_lib_id = l.library_id and icm.icd9cm_code_id = dm.icd9cm_code_id "
            ' Matches SortOrder 1 on Library Name and SortOrder 2 on Diag Desc.
            .OrderBy = "order by l.description, dm.description"
        End With


        gacColumns = Nothing    '-- set eq nothing regains memory.
        ' Slots 0 to 17. Columns occupy 1 to 17, and each starts with the None filter type.
        ReDim gacColumns(17)
        '/--- Redim only works on last dimension: Array is zero based.
        For liTbl = 1 To UBound(gacColumns)
            gacColumns(liTbl) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            gacColumns(liTbl).FilterType = NGEPMReportColumnsfilter.NGEPMRptColFilterNone
        Next liTbl

        '/-----Column Definitions
        With gacColumns(1)
            .ColumnName = "Library Name"
            .ColumnWidth = 106
            .FilterColumn = "l.description"
            .SortOrder = 1
            ' Only the first column sets SkipLine, on the library description that leads the
            ' ordering.
            .SkipLine = True
            .ColumnAlias = 702
        End With

        With gacColumns(2)
            .ColumnName = "Diag Desc"
            .ColumnWidth = 80
            .FilterColumn = "dm.description"
            ' Diag Desc is the second sort key, so descriptions are ordered within each library.
            .SortOrder = 2
            .ColumnAlias = 1336
        End With

        With gacColumns(3)
            .ColumnName = "User-Defined Desc"
            .ColumnWidth = 80
            .FilterColumn = "dm.user_description"
            .ColumnAlias = 1337
        End With

        With gacColumns(4)
            .ColumnName = "Code"
            .ColumnWidth = 36
            .FilterColumn = "dm.icd9cm_code_id"
            .ColumnAlias = 1217
        End With

        With gacColumns(5)
            .ColumnName = "Eff Dt"
            ' Both ICD dates get width 0 here, while the plain master report gives them 58. The
            ' subgroup and ICD type columns are 0 in both reports.
            .ColumnWidth = 0
            .FilterColumn = "icm.eff_date"
            .FormatCol = 13 ' Change The String DATETIME to Microsoft Short Date Format
            .ColumnAlias = 1308
            .FilterType = NGEPMReportColumnsfilter.NGEPMRptColFilterDate
        End With

        With gacColumns(6)
            .ColumnName = "Exp Dt"
            .ColumnWidth = 0
            .FilterColumn = "icm.exp_date"
            .FormatCol = 13 ' Change The String DATETIME to Microsoft Short Date Format
            .ColumnAlias = 1309
            .FilterType = NGEPMReportColumnsfilter.NGEPMRptColFilterDate
        End With

        With gacColumns(7)
            ' Subgroup descriptions come from the outer-joined mstr_lists aliases, so they are
            ' null when a diagnosis has no subgroup of that kind.
            .ColumnName = "Diag Subgrouping 1"
            .FilterColumn = "ml.mstr_list_item_desc"
            .ColumnWidth = 0
            .ColumnAlias = 3002
        End With

        With gacColumns(8)
            .ColumnName = "Diag Subgrouping 2"
            .FilterColumn = "ml2.mstr_list_item_desc"
            .ColumnWidth = 0
            .ColumnAlias = 3003
        End With

        With gacColumns(9)
            .ColumnName = "ICD Type"
            .ColumnWidth = 0
            .FilterColumn = "icm.icd_type"
            .ColumnAlias = 3004
        End With

        With gacColumns(10)
            .ColumnName = "Diag 1"
            .ColumnWidth = 36
            .FilterColumn = "dmx.diag_code_map_1"
            .ColumnAlias = 2999
            ' The three mapping code columns, 10 to 12, all take the wildcard filter type.
            .FilterType = NGEPMReportColumnsfilter.NGEPMRptColFilterWildcard
        End With

        With gacColumns(11)
            .ColumnName = "Diag 2"
            .ColumnWidth = 36
            .FilterColumn = "dmx.diag_code_map_2"
            .ColumnAlias = 3000
            .FilterType = NGEPMReportColumnsfilter.NGEPMRptColFilterWildcard
        End With

        With gacColumns(12)
            .ColumnName = "Diag 3"
            .ColumnWidth = 36
            .FilterColumn = "dmx.diag_code_map_3"
            .ColumnAlias = 3001
            .FilterType = NGEPMReportColumnsfilter.NGEPMRptColFilterWildcard
        End With

        With gacColumns(13)
            .ColumnName = "Alt Map Eff Dt"
            .ColumnWidth = 58
            ' These dates come from the xref row, not from ICD9CM_code_mstr like columns 5 and 6,
            ' so they are null when no mapping row exists.
            .FilterColumn = "dmx.eff_date"
            .FormatCol = 13 ' Change The String DATETIME to Microsoft Short Date Format
            .ColumnAlias = 3005
            .FilterType = NGEPMReportColumnsfilter.NGEPMRptColFilterDate
        End With

        With gacColumns(14)
            .ColumnName = "Alt Map Exp Dt"
            .ColumnWidth = 58
            .FilterColumn = "dmx.exp_date"
            .FormatCol = 13 ' Change The String DATETIME to Microsoft Short Date Format
            .ColumnAlias = 3006
            .FilterType = NGEPMReportColumnsfilter.NGEPMRptColFilterDate
        End With

        With gacColumns(15)
            .ColumnName = "Pregnancy Indicator"
            .ColumnWidth = 53
            .ColumnAlign = 1 '/centered.
            .FilterColumn = "dm.pregnancy_ind"
            ' Pregnancy Indicator shares FormatCol 45 and centring with the Hid column 17.
            .FormatCol = 45
            .ColumnAlias = 2844
        End With

        With gacColumns(16)
            .ColumnName = "Library ID"
            ' The library id goes along as the drill column with the Excluded width.
            .ColumnWidth = NGEPMColumnWidths.Excluded '- (-1)
            .FilterColumn = "l.library_id"
            .DrillColumn = True
            .ColumnAlias = 1322
        End With

        With gacColumns(17)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1 '/centered.
            ' This Hid column sets no FilterType, so it keeps the None value from the creation
            ' loop.
            .FilterColumn = "dm.delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
        End With

    End Sub
    ''' <summary>
    ''' Builds the plain master list: one library temp table and filter field, no xref join, and
    ''' twelve columns. These are the general report's seventeen minus the five mapping columns, 10
    ''' to 14, with the rest kept in order.
    ''' </summary>
    Private Sub NGSetupDiagCodeMstr()

        gacTempTbls = Nothing
        ' One used slot, index 1, after the unused index 0.
        ReDim gacTempTbls(1)     '-- Array is zero based.

        Dim i As Short
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next i
        Dim sLibraryTempTable As String
        sLibraryTempTable = gcReportMisc.GetRptTempTableName("LB") '/ Library

        With gacTempTbls(1)
            .TempTblName = sLibraryTempTable
            .TempTblType = NGEPMLibTypes.NGEPMLibTypeLibrary
            .TempTblAll = True
        End With

        gacFilterFields = Nothing    '-- Set = nothing recovers memory.
        ReDim gacFilterFields(1)
        '/--- Redim only works on last dimension: Array is zero based.
        For i = 1 To UBound(gacFilterFields)
            gacFilterFields(i) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        Next i

        With gacFilterFields(1)
            .DataType = 21
            .TabType = NGEPMLibTypes.NGEPMLibTypeLibrary
            .SQLStatement = -1   '-1 = True
            ' Same library fragment as the general report, built from this routine's own temp
            ' table name.
            .TempTableSQL = "AND l.library_id = " & sLibraryTempTable & ".library_id"
            .IncludeFilter = True
        End With

        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType

        With gcTrans
            .Init()
            .Trans = "select"
            ' Here diagnosis_code_mstr comes last in the comma list, with the subgroup outer joins
            ' attached to it. With no xref join, mapping rows cannot multiply diagnosis rows.
            .Table = "library_mstr l, ICD9CM_code_mstr icm, diagnosis_code_mstr dm left outer join mstr_lists ml on dm.diagnosis_subgroup1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'diagnosis_subgrouping' left outer join mstr_lists ml2 on dm.diagnosis_subgroup2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'diagnosis_subgrouping' "
            ' Twelve fields, in the order of gacColumns 1 to 12.
            .Columns = "l.description, dm.description, dm.user_description, dm.icd9cm_code_id, icm.eff_date, icm.exp_date, ml.mstr_list_item_desc, ml2.mstr_list_item_desc, icm.icd_type, dm.pregnancy_ind, l.library_id, dm.delete_ind "
            .Where = "where dm.diagnosis_code_lib_id = l.library_id and icm.icd9cm_code_id = dm.icd9cm_code_id "
            .OrderBy = "order by l.description, dm.description"
        End With

        gacColumns = Nothing    '-- set eq nothing regains memory.
        ReDim gacColumns(12)
        '/--- Redim only works on last dimension: Array is zero based.
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            gacColumns(i).FilterType = NGEPMReportColumnsfilter.NGEPMRptColFilterNone
        Next i

        With gacColumns(1)
            .ColumnName = "Library Name"
            .ColumnWidth = 106
            .FilterColumn = "l.description"
            .SortOrder = 1
            .SkipLine = True
            .ColumnAlias = 702
        End With

        With gacColumns(2)
            .ColumnName = "Diag Desc"
            .ColumnWidth = 80
            .FilterColumn = "dm.description"
            .SortOrder = 2
            .ColumnAlias = 1336
        End With

        With gacColumns(3)
            .ColumnName = "User-Defined Desc"
            .ColumnWidth = 80
            .FilterColumn = "dm.user_description"
            .ColumnAlias = 1337
        End With

        With gacColumns(4)
            .ColumnName = "Code"
            .ColumnWidth = 36
            .FilterColumn = "dm.icd9cm_code_id"
            .ColumnAlias = 1217
        End With

        With gacColumns(5)
            .ColumnName = "Eff Dt"
            ' Dates get width 58 here, against 0 in the general-mappings report.
            .ColumnWidth = 58
            .FilterColumn = "icm.eff_date"
            .FormatCol = 13 ' Change The String DATETIME to Microsoft Short Date Format
            .ColumnAlias = 1308
            .FilterType = NGEPMReportColumnsfilter.NGEPMRptColFilterDate
        End With

        With gacColumns(6)
            .ColumnName = "Exp Dt"
            .ColumnWidth = 58
            .FilterColumn = "icm.exp_date"
            .FormatCol = 13 ' Change The String DATETIME to Microsoft Short Date Format
            .ColumnAlias = 1309
            .FilterType = NGEPMReportColumnsfilter.NGEPMRptColFilterDate
        End With

        With gacColumns(7)
            .ColumnName = "Diag Subgrouping 1"
            .FilterColumn = "ml.mstr_list_item_desc"
            .ColumnWidth = 0
            .ColumnAlias = 3002
        End With

        With gacColumns(8)
            .ColumnName = "Diag Subgrouping 2"
            .FilterColumn = "ml2.mstr_list_item_desc"
            .ColumnWidth = 0
            .ColumnAlias = 3003
        End With

        With gacColumns(9)
            .ColumnName = "ICD Type"
            .ColumnWidth = 0
            .FilterColumn = "icm.icd_type"
            .ColumnAlias = 3004
        End With

        With gacColumns(10)
            .ColumnName = "Pregnancy Indicator"
            .ColumnWidth = 53
            .ColumnAlign = 1 '/centered.
            .FilterColumn = "dm.pregnancy_ind"
            .FormatCol = 45
            .ColumnAlias = 2844
        End With

        With gacColumns(11)
            .ColumnName = "Library ID"
            .ColumnWidth = NGEPMColumnWidths.Excluded '- (-1)
            .FilterColumn = "l.library_id"
            .DrillColumn = True
            .ColumnAlias = 1322
        End With

        ' Hid uses the same alias and format as column 17 of the general report, and likewise
        ' keeps the None filter type.
        With gacColumns(12)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1 '/centered.
            .FilterColumn = "dm.delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
        End With

    End Sub

End Module
