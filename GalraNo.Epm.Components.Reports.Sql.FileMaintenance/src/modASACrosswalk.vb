' Configures the ASA crosswalk listing report by filling the shared gcTrans query record and the
' shared gacColumns array; no SQL runs here. The query joins each crosswalk library to its detail
' rows and reads cpt4_code_mstr twice, once for the anesthesia code and once for the surgical
' code, so each row carries both descriptions. The thirteen column entries follow the same order
' as the thirteen expressions in the select's column list, and each entry names the select
' expression its filter applies to.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables

Module modASACrosswalk
    Public Sub NGSetupASACrosswalk()
        Dim I As Short
        Dim iNumCols As Short

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' The code master appears twice, as c and c1, so one detail row can be matched to two
            ' different codes. The Where string joins them as inner joins, so a detail row whose
            ' anesthesia or surgical code id has no match in cpt4_code_mstr is left out of the
            ' report.
            .Table = "asa_crosswalk_lib ac, asa_crosswalk_detail acd, cpt4_code_mstr c,cpt4_code_mstr c1"
            .Columns = "ac.delete_ind, ac.description, ac.eff_date, ac.exp_date, acd.anes_cpt4_code_id,c.description,acd.surg_cpt4_code_id,c1.description,acd.base_unit,acd.primary_ind,acd.time_ind, acd.cat_iii_ind, acd.delete_ind"
            .Where = "where ac.asa_crosswalk_lib_id = acd.asa_crosswalk_lib_id and acd.anes_cpt4_code_id = c.cpt4_code_id and acd.surg_cpt4_code_id = c1.cpt4_code_id "
            .OrderBy = "order by ac.description"
        End With
        ' There are thirteen entries, one per With block below. Entry 0 is never filled because
        ' both the loop and the first block start at 1. A new column needs a higher bound here and
        ' a new block; otherwise the block writes past the end of the array.
        ReDim gacColumns(13)

        ' Every entry starts as a character filter. The two date columns and Lib Name override
        ' that in their own blocks.
        For I = 1 To UBound(gacColumns)
            gacColumns(I) = New MITAREXReportColumns
            gacColumns(I).FilterType = modReport.FILTER_CHAR_FIELD
        Next I

        ' iNumCols is the running slot. Each block fills the next one, so the order of the blocks
        ' sets the column order, which here matches the order of the select's column list.
        iNumCols = 1
        With gacColumns(iNumCols)
            .ColumnName = "Lib Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "ac.delete_ind"
            .FormatCol = 45
            .ColumnAlias = resAlias.HID
        End With
        iNumCols = iNumCols + 1
        With gacColumns(iNumCols)
            .ColumnName = "Lib Name"
            .ColumnWidth = 106
            .SkipLine = True
            .FilterColumn = "ac.description"
            .SortOrder = 1
            .ColumnAlias = resAlias.DESCRIPTION
            .FilterType = 1
        End With
        iNumCols = iNumCols + 1

        With gacColumns(iNumCols)
            .ColumnName = "Eff Dt"
            .ColumnWidth = 58
            .FilterColumn = "ac.eff_date"
            .FormatCol = 13
            .ColumnAlias = resAlias.EFF_DATE
            .FilterType = modReport.FILTER_DATE_FIELD
        End With

        iNumCols = iNumCols + 1

        With gacColumns(iNumCols)
            .ColumnName = "Exp Dt"
            .ColumnWidth = 58
            .FilterColumn = "ac.exp_date"
            .FormatCol = 13
            .ColumnAlias = resAlias.EXP_DATE
            .FilterType = modReport.FILTER_DATE_FIELD
        End With

        iNumCols = iNumCols + 1
        With gacColumns(iNumCols)
            .ColumnName = "Anes. CPT4 Id"
            .ColumnWidth = 36
            .ColumnAlign = 0
            .FilterColumn = "acd.anes_cpt4_code_id"
            .ColumnAlias = resAlias.ASA_ANES_CPT4_CODE_ID
        End With
        iNumCols = iNumCols + 1
        With gacColumns(iNumCols)
            .ColumnName = "Anes. CPT4 Desc"
            .ColumnWidth = 146
            .ColumnAlign = 0
            ' This filters on alias c, the anesthesia copy of the code master. Column 8 uses c1,
            ' the surgical copy, so swapping the aliases would filter on the wrong description.
            .FilterColumn = "c.description"
            .ColumnAlias = resAlias.ASA_ANES_CPT4_CODE_ID_DESC
        End With
        iNumCols = iNumCols + 1
        With gacColumns(iNumCols)
            .ColumnName = "Surg. CPT4 Id"
            .ColumnWidth = 36
            .ColumnAlign = 0
            .FilterColumn = "acd.surg_cpt4_code_id"
            .ColumnAlias = resAlias.ASA_SURG_CPT4_CODE_ID
        End With
        iNumCols = iNumCols + 1
        With gacColumns(iNumCols)
            .ColumnName = "Surg. CPT4 Desc"
            .ColumnWidth = 146
            .ColumnAlign = 0
            .FilterColumn = "c1.description"
            .ColumnAlias = resAlias.ASA_SURG_CPT4_CODE_ID_DESC
        End With
        iNumCols = iNumCols + 1
        With gacColumns(iNumCols)
            .ColumnName = "Base Unit"
            .ColumnWidth = 60
            .ColumnAlign = 0
            .FilterColumn = "acd.base_unit"
            .ColumnAlias = resAlias.ASA_BASE_UNIT
        End With
        iNumCols = iNumCols + 1
        With gacColumns(iNumCols)
            .ColumnName = "Primary Ind"
            .ColumnWidth = 24
            .ColumnAlign = 2
            .FilterColumn = "acd.primary_ind"
            .ColumnAlias = resAlias.ASA_PRIMARY
        End With
        iNumCols = iNumCols + 1
        With gacColumns(iNumCols)
            .ColumnName = "Time Ind"
            .ColumnWidth = 24
            .ColumnAlign = 2
            .FilterColumn = "acd.time_ind"
            .ColumnAlias = resAlias.ASA_TIME
        End With
        iNumCols = iNumCols + 1
        With gacColumns(iNumCols)
            .ColumnName = "Category III Ind"
            .ColumnWidth = 24
            .ColumnAlign = 2
            .FilterColumn = "acd.cat_iii_ind"
            .ColumnAlias = resAlias.ASA_CAT_III
        End With
        iNumCols = iNumCols + 1
        With gacColumns(iNumCols)
            ' This is the last of the thirteen blocks. It filters on the detail row's delete_ind,
            ' while the first block filters on the library's, so the flag at each level can be
            ' filtered separately.
            .ColumnName = "Crosswalk Detail Hid"
            .ColumnWidth = 33
            .ColumnAlign = 1
            .FilterColumn = "acd.delete_ind"
            .FormatCol = 45
            .ColumnAlias = resAlias.XWALK_DTL_HID
        End With
    End Sub
End Module
