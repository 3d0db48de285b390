' Sets up the taxonomy report. gcTrans is reset to a select from taxonomy_mstr joined twice to
' user_mstr, once for the creator and once for the last modifier. gacColumns is rebuilt with eight
' definitions in the order of the select list. Each user name is assembled in SQL from last, first
' and middle name, using the concatenation operator that gcODBC returns. Unlike the library
' reports, the drill-down column here is second, matching the place of taxonomy_id in Columns.
#Region " Option Statements "
Option Strict On
Option Explicit On
#End Region

Imports GalraNo.Epm.Components.App.MITAREXApp
Imports GalraNo.Epm.Components.BusinessModel.MITAREXBusinessModel
Imports GalraNo.Epm.Components.Misc.MITAREXMisc
Imports GalraNo.Epm.Components.Odbc.MITAREXOdbc
Imports GalraNo.Epm.Components.Playbook.MITAREXPlaybook
Imports GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
Imports GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFlds
Imports GalraNo.Epm.Components.Reports.Misc.MITAREXReportsMisc
Imports GalraNo.Epm.Components.Reports.TempTables.BelraVo
Imports GalraNo.Epm.Components.Security.MITAREXSecurity

Module modTaxonomy

    Public Sub NGSetupTaxonomy()
        Dim iCol As Short
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = "taxonomy_mstr t, user_mstr um1, user_mstr um2"
            ' isnull turns a missing name part into an empty string, so the joined text is never
            ' null; for last name Smith, first name Ann and a null mi the result is "Smith, Ann "
            ' with a trailing space.
            .Columns = "t.delete_ind, t.taxonomy_id, t.taxonomy_code, t.taxonomy_desc, t.create_timestamp, " & _
                       "isnull(um1.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um1.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um1.mi,''), " & _
                       "t.modify_timestamp, " & _
                       "isnull(um2.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um2.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um2.mi,'') "
            ' These are inner join conditions, so a taxonomy whose created_by or modified_by has
            ' no match in user_mstr is left out of the report.
            .Where = "WHERE t.created_by = um1.user_id and t.modified_by = um2.user_id"
            .OrderBy = "order by taxonomy_code"
        End With

        Erase gacColumns
        ReDim gacColumns(8)

        For iCol = 1 To CShort(UBound(gacColumns))
            gacColumns(iCol) = New MITAREXReportColumns
            gacColumns(iCol).FilterType = kFFShort
        Next iCol

        With gacColumns(1)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = kColumnAlignLeft
            .FilterColumn = "t.delete_ind"
            ' Hid overrides the default with kFFShortCode, unlike the Hid columns of the library
            ' reports, which keep kFFShort.
            .FilterType = kFFShortCode
            .FormatCol = 45
            .ColumnAlias = 492
        End With

        With gacColumns(2)
            .ColumnName = "Tax ID"
            .ColumnWidth = kcDrillDownColWidth
            .FilterColumn = "taxonomy_id"
            .DrillColumn = True
            .ColumnAlias = 1652
        End With

        With gacColumns(3)
            .ColumnName = "Tax Code"
            .ColumnWidth = 69
            .FilterColumn = "taxonomy_code"
            .ColumnAlias = 1302
            .SortOrder = 1
        End With

        With gacColumns(4)
            .ColumnName = "Tax Desc"
            .ColumnWidth = 80
            .FilterColumn = "taxonomy_desc"
            .ColumnAlias = 702
        End With

        With gacColumns(5)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 69
            .FilterColumn = "t.create_timestamp"
            .FormatCol = 39
            .FilterType = kFFDateTime
            .ColumnAlias = 64
        End With

        With gacColumns(6)
            .ColumnName = "Created By"
            .ColumnWidth = 80
            ' The cell shows the name built in the select, but filtering acts on the created_by id
            ' column; Modified By below works the same way with modified_by.
            .FilterColumn = "t.created_by"
            .ColumnAlias = 65
        End With

        With gacColumns(7)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 69
            .FilterColumn = "t.modify_timestamp"
            .FormatCol = 39
            .FilterType = kFFDateTime
            .ColumnAlias = 66
        End With

        With gacColumns(8)
            .ColumnName = "Modified By"
            .ColumnWidth = 80
            .FilterColumn = "t.modified_by"
            .ColumnAlias = 67
        End With

    End Sub

End Module
