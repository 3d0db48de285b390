' Report codes that the financial report setups name in the report namespaces and no part
' declares. Each value is the number the other report setups of this part set as a literal on the
' same column (the same FilterColumn or ColumnName), or, where none does, as noted.

Namespace Global.GalraNo.Epm.Components.Reports
    ''' <summary>MITAREXReportColumns.ColumnAlias (modActDtl.3, modEncounter.2, modUnDupedPatients).</summary>
    Friend Module ApplicationReportConstants
        Friend Const PAT_AGE As Short = 6
        Friend Const QUAL_ENC As Short = 177
        Friend Const CHARGE_NOTES As Short = 262
        Friend Const RACE As Short = 2283
        Friend Const ETHNICITY As Short = 2284
    End Module

    ''' <summary>
    ''' MITAREXReportColumns.SQLStatement of the reason codes by line item report's UDS columns (modRsnCodeLnItm):
    ''' the steps of its setup that fill them, numbered as its column catalogue leaves them, between the veteran
    ''' status (102) and the encounter's homeless status (108), as the other line item reports number them.
    ''' </summary>
    Friend NotInheritable Class SqlReportConstants
        Public Const UDS_DESCENDANCY_SQL_STATEMENT As Short = 104
        Public Const UDS_IHS_ELIG_STAT_SQL_STATEMENT As Short = 105
        Public Const UDS_TRIBAL_CLASS_SQL_STATEMENT As Short = 106
        Public Const COMMUNITY_CODE_SQL_STATEMENT As Short = 107
        Public Const UDS_PRIM_DENTAL_PROV_NAME_SQL_STATEMENT As Short = 109
    End Class
End Namespace

Namespace Global.GalraNo.Epm.Components.Reports.Columns
    ''' <summary>MITAREXReportColumns.ColumnType.</summary>
    Friend Module ReportColumnTypeConstants
        Friend Const NUMBERCOLUMN As Byte = 1
        Friend Const HIDECOLUMN As Byte = 2
        Friend Const TEXTCOLUMN As Byte = 4
        Friend Const LISTREPORTCOLUMN As Byte = 5
        Friend Const DRILLCOLUMN3 As Byte = 6
        Friend Const PERSONIDCOLUMN As Byte = 7
        Friend Const REASONCODECOLUMN As Byte = 13
        Friend Const GROUPBYCOLUMN As Byte = 14
        Friend Const HIDEINSTANTCOLUMN As Byte = 32
    End Module
End Namespace

Namespace Global.GalraNo.Epm.Components.Reports.Functions
    ''' <summary>
    ''' MITAREXReportColumns.FilterType of the RVU columns modReport builds (7, as the other setups
    ''' set on their RVU columns).
    ''' </summary>
    Friend Enum EnumFilterType
        eftNumeric = 7
    End Enum

    ''' <summary>SubTotalType and ReportTotalType of the RVU columns: a sum (134 ReportTotals.mmReportSum).</summary>
    Friend Enum EnumSubtotalType
        estSum = 1
    End Enum
End Namespace
