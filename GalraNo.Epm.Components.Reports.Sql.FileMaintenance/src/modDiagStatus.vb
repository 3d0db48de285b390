''' <summary>
''' Prepares the shared report state for a list of diagnosis status master rows, with the same
''' layout as the severity setup. NGSetupDiagStatus rebuilds gcTrans as a select over
''' diagnosis_status_mstr, with creator and modifier names looked up in user_mstr. It then rebuilds
''' gacColumns with eight definitions whose order follows the select list. Temp tables and filter
''' fields are not set here.
''' </summary>
Module modDiagStatus

    Public Sub NGSetupDiagStatus()

        ' A new object is created, so no setting from an earlier report's select remains. Init
        ' runs before any field is assigned.
        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim lisiz As Short
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = "diagnosis_status_mstr d LEFT JOIN user_mstr um1 ON d.created_by = um1.user_id LEFT JOIN user_mstr um2 ON d.modified_by = um2.user_id"
            ' Field order maps to column index: 1 delete_ind, 2 status_id, 3 description, 4 note,
            ' 5 create_timestamp, 6 the um1 names, 7 modify_timestamp, 8 the um2 names. Keep
            ' gacColumns in step if this list changes.
            .Columns = "d.delete_ind, status_id, d.description, d.note, d.create_timestamp, um1.first_name, um1.mi, um1.last_name, d.modify_timestamp, um2.first_name, um2.mi, um2.last_name "
            .OrderBy = "order by d.description"
        End With


        gacColumns = Nothing    '-- set eq nothing regains memory.
        ' Nine slots, 0 to 8. Only 1 to 8 receive column objects, and each starts with the None
        ' filter type.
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
            ' Only the hidden-flag column and the two timestamp columns override the None filter
            ' type.
            .FilterType = NGEPMReportColumnsfilter.NGEPMRptColFilterDeletes
            .FormatCol = 45
            .ColumnAlias = 492 ''Hidden ID
        End With

        With gacColumns(2)

            .ColumnName = "ID"
            ' The status key gets the Excluded width and is flagged as the drill column.
            .ColumnWidth = NGEPMColumnWidths.Excluded
            .FilterColumn = "status_id"
            .DrillColumn = True
            .ColumnAlias = 1218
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
            ' Three name fields collapse into one Created By column, and filtering puts the last
            ' name first.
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
