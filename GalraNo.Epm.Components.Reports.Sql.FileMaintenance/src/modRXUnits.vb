' Defines the rx units listing report by replacing two shared globals. gcTrans gets a select over
' rx_units_mstr with two outer joins to user_mstr, one for the creator and one for the modifier.
' gacColumns gets eight display columns. Each column's FilterColumn or SQLColumn names fields from
' that select, so the query string and the column setup have to be edited together.
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings

Module modRXUnits

    Sub NGSetupRXUnits()
        Dim iLoop As Int16

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' The LEFT OUTER joins keep a unit row even when its created_by or modified_by has no
            ' matching user. The um1 and um2 aliases keep creator names apart from modifier names.
            .Table  = "rx_units_mstr r LEFT OUTER JOIN user_mstr um1 ON r.created_by = um1.user_id LEFT OUTER JOIN user_mstr um2 ON r.modified_by = um2.user_id "

            ' Twelve fields feed eight columns. Each user name is three fields (first, mi, last)
            ' that one column formats together, and r.unit_id comes last.
            .Columns = "r.delete_ind, r.description, r.note, r.create_timestamp, um1.first_name, um1.mi, um1.last_name, r.modify_timestamp, um2.first_name, um2.mi, um2.last_name, r.unit_id "


            .OrderBy = "order by r.description"
        End With

        gacColumns = Nothing
        ' ReDim (8) yields indexes 0 to 8. The loop below starts at 1, so slot 0 stays Nothing and
        ' the columns are numbered 1 through 8.
        ReDim gacColumns(8)

        ' Every column first gets the detail filter type; columns 1, 4 and 6 override it below.
        For iLoop = 1 To UBound(gacColumns)
            gacColumns(iLoop) = New MITAREXReportColumns
            gacColumns(iLoop).FilterType = NGEComboFilterFields.enumNGEFilterTypes.enumNGEDetailDueFilter
        Next

        With gacColumns(1)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = NGEReportColumnAlignment.enumNGEReportColumnCenter
            .FilterColumn = "r.delete_ind"
            .FilterType = NGEComboFilterFields.enumNGEFilterTypes.enumNGEComboFilter
            .FormatCol = TransTypeFormat.FormatCheckIcon
            .ColumnAlias = 492
        End With

        With gacColumns(2)
            .ColumnName = "Description"
            .ColumnWidth = 93
            .FilterColumn = "r.description"
            .ColumnAlias = 702
            .SortOrder = 1
        End With

        With gacColumns(3)
            .ColumnName = "Note"
            .ColumnWidth = 93
            .FilterColumn = "r.note"
            .ColumnAlias = 154
        End With

        With gacColumns(4)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "r.create_timestamp"
            .FormatCol = TransTypeFormat.FormatDateTimeSQL
            .FilterType = NGEEnumFilterFields.enumNGEFFDateTime
            .ColumnAlias = 64
        End With

        With gacColumns(5)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            ' Filtering and display use different orders. Filters match on last, first, mi, while
            ' SQLColumn keeps first, mi, last as in the select that FormatUserName reads.
            .FilterColumn = "um1.last_name, um1.first_name, um1.mi"
            .SQLColumn = "um1.first_name, um1.mi, um1.last_name"
            .FormatCol = TransTypeFormat.FormatUserName
            .ColumnAlias = 65
        End With

        With gacColumns(6)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "r.modify_timestamp"
            .FormatCol = TransTypeFormat.FormatDateTimeSQL
            .FilterType = NGEEnumFilterFields.enumNGEFFDateTime
            .ColumnAlias = 66
        End With

        With gacColumns(7)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = TransTypeFormat.FormatUserName
            .ColumnAlias = 67
        End With

        With gacColumns(8)
           .ColumnName = "user image id"
           .ColumnWidth = -1
           .FilterColumn = "r.unit_id"
           .DrillColumn = True
           .ColumnAlias = 1220
        End With
    End Sub

End Module
