''' <summary>
''' Prepares the shared report state for a list of diagnosis severity master rows.
''' NGSetupDiagSeverity replaces gcTrans with a select over the severity table and two lookups of
''' the user table. It then replaces gacColumns with eight column definitions, in the same order as
''' the selected fields. gacTempTbls and gacFilterFields are not touched, so they keep whatever an
''' earlier setup left in them.
''' </summary>
Module modDiagSev

    Public Sub NGSetupDiagSeverity()

        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim lisiz As Short
        With gcTrans
            .Init()
            .Trans = "select"
            ' Both user joins are LEFT JOINs, so a severity row whose created_by or modified_by
            ' matches no user still appears, with null name fields.
            .Table = "diagnosis_severity_mstr d LEFT JOIN user_mstr um1 ON d.created_by = um1.user_id LEFT JOIN user_mstr um2 ON d.modified_by = um2.user_id"
            ' Twelve fields feed eight report columns. Columns 1 to 5 and 7 take one field each,
            ' and columns 6 and 8 take three name fields apiece through SQLColumn, so 6 + 3 + 3 =
            ' 12.
            .Columns = "d.delete_ind, severity_id, d.description, d.note, d.create_timestamp, um1.first_name, um1.mi, um1.last_name, d.modify_timestamp, um2.first_name, um2.mi, um2.last_name "
            .OrderBy = "order by description"
        End With


        gacColumns = Nothing    '-- set eq nothing regains memory.
        ' Bounds 0 to 8 give nine slots. The loop fills only 1 to 8, so slot 0 stays Nothing, and
        ' every column starts with no filter until it is set below.
        ReDim gacColumns(8)
        '/--- Redim only works on last dimension: Array is zero based.
        For lisiz = 1 To UBound(gacColumns)
            gacColumns(lisiz) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            gacColumns(lisiz).FilterType = NGEPMReportColumnsfilter.NGEPMRptColFilterNone
        Next lisiz

        '/-----Column Definitions
        With gacColumns(1)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "d.delete_ind"
            .FilterType = NGEPMReportColumnsfilter.NGEPMRptColFilterDeletes
            .FormatCol = 45
            .ColumnAlias = 492 ''Hidden ID
        End With

        With gacColumns(2)

            .ColumnName = "ID"
            .ColumnWidth = NGEPMColumnWidths.Excluded
            .FilterColumn = "severity_id"
            .DrillColumn = True
            .ColumnAlias = 800
        End With

        With gacColumns(3)
            .ColumnName = "Name"
            .ColumnWidth = 93
            .FilterColumn = "d.description"
            .SortOrder = 1
            .ColumnAlias = 702
        End With

        With gacColumns(4)
            .ColumnName = "Note"
            .ColumnWidth = 80
            .FilterColumn = "d.note"
            .ColumnAlias = 154 ''note
        End With

        With gacColumns(5)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "d.create_timestamp"
            .FormatCol = 39
            .FilterType = NGEPMReportColumnsfilter.NGEPMRptColFilterDateTime
            .ColumnAlias = 64
        End With

        With gacColumns(6)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            ' Filtering orders the name last, first, middle, while SQLColumn keeps the first,
            ' middle, last order used in the select list.
            .FilterColumn = "um1.last_name, um1.first_name, um1.mi"
            .SQLColumn = "um1.first_name, um1.mi, um1.last_name"
            .FormatCol = 16
            .ColumnAlias = 65
        End With

        With gacColumns(7)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "d.modify_timestamp"
            .FormatCol = 39
            .FilterType = NGEPMReportColumnsfilter.NGEPMRptColFilterDateTime
            .ColumnAlias = 66
        End With

        With gacColumns(8)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = 16
            .ColumnAlias = 67
        End With


    End Sub 'Setup ... StartProc

End Module
