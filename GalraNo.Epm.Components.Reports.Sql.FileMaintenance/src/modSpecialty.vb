' Configures the specialty report as a direct select of the hidden flag, code and description from
' specialty_mstr, ordered by description. Three display columns are set up in the same order as
' the column list. No temp tables, statements or filter fields are prepared here, so gcTrans reads
' the master table itself.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance.modReport
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRptsGlobals
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Security

Module modSpecialty
    Sub NGSetupSpecialty()

        'Set the gcTrans attributes.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = "specialty_mstr"
            .Columns = "delete_ind, specialty_code, " _
                & "description"
            .OrderBy = "order by description"
        End With

        'UPGRADE_NOTE: Object gacColumns may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        gacColumns = Nothing
        ' There are three entries, matching the three names in gcTrans.Columns position by
        ' position. Index 0 stays unused.
        ReDim gacColumns(3)

        Dim lIndex As Short
        For lIndex = 1 To UBound(gacColumns)
            gacColumns(lIndex) = New MITAREXReportColumns
            ' FilterType 6 is the default, and none of the three columns overrides it.
            gacColumns(lIndex).FilterType = 6
        Next lIndex

        'Set the gacColumns() attributes.
        With gacColumns(1)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
        End With
        'Set the gacColumns() attributes.
        With gacColumns(2)
            .ColumnName = "Code"
            .ColumnWidth = 53
            .ColumnAlign = 1
            .FilterColumn = "specialty_code"

            ' The code column is the only one flagged for drilling.
            .DrillColumn = True
            .SortOrder = 1
            .ColumnAlias = 1302
        End With
        'Set the gacColumns() attributes.
        With gacColumns(3)
            .ColumnName = "Description"
            .ColumnWidth = 93
            .FilterColumn = "description"
            .ColumnAlias = 702
        End With

    End Sub
End Module
