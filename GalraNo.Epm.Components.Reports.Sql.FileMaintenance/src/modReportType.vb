' Sets up a listing of report_type_mstr for the current practice, sorted by description. Its three
' report columns follow the select list's order, and only the shared gcTrans and gacColumns are
' filled.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns

Module modReportType

    Public Sub NGSetupReportType()
        Dim passIdx As Short

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = "report_type_mstr"
            .Columns = "delete_ind, report_type_id, description"
            ' Single quotes in the practice ID are doubled so the value stays one literal: a'b
            ' becomes 'a''b'.
            .Where = "where practice_id = " & "'" & Replace(gcMisc.PracticeID, "'", "''") & "'"
            .OrderBy = "order by description"
        End With

        ReDim gacColumns(3)
        For passIdx = 1 To UBound(gacColumns)
            gacColumns(passIdx) = New MITAREXReportColumns
            gacColumns(passIdx).FilterType = 6
        Next passIdx

        'Delete ind
        With gacColumns(1)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .ColumnAlias = MITAREXReportColumns.ColAliases.Hide
        End With

        'report type ID
        With gacColumns(2)
            .ColumnName = "Report Type ID"
            .ColumnWidth = -1
            .FilterColumn = "report_type_id"
            ' report_type_id is the drill column and has ColumnWidth -1, unlike the other two
            ' columns.
            .DrillColumn = True
            .ColumnAlias = MITAREXReportColumns.ColAliases.ReportTypeID
        End With

        'report type description
        With gacColumns(3)
            .ColumnName = "Report Type"
            .ColumnWidth = 167
            .FilterColumn = "description"
            .ColumnAlias = MITAREXReportColumns.ColAliases.Description
        End With

    End Sub
End Module
