' Builds the problem clinical status report by replacing the shared select transaction gcTrans and
' column array gacColumns. Each status row is joined to user_mstr twice, once for its creator and
' once for its last modifier. The eight column entries follow the select list in order, with each
' user entry covering three name fields.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Misc

Module modPrblmClinicalStatus

#Region "NGSetupPrblmClinicalStatus"
    Sub NGSetupPrblmClinicalStatus()
        Dim iX As Int16, iCount As Int32

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' Both user joins are LEFT, so a status whose created_by or modified_by has no
            ' user_mstr row still appears, with null names.
            .Table = " problem_clinical_status_mstr p LEFT JOIN user_mstr um1 ON p.created_by = um1.user_id " &
                "LEFT JOIN user_mstr um2 ON p.modified_by = um2.user_id"
            .Columns = "p.delete_ind, status_id, p.description, p.note, p.create_timestamp, um1.first_name, um1.mi, um1.last_name, p.modify_timestamp, um2.first_name, um2.mi, um2.last_name "
            .OrderBy = "order by p.description"
        End With

        gacColumns = Nothing
        iCount = 8
        ReDim gacColumns(iCount)
        ' Bounds are 0 to 8, and slot 0 stays Nothing.
        For iX = 1 To UBound(gacColumns)
            gacColumns(iX) = New Columns.MITAREXReportColumns
            gacColumns(iX).FilterType = FilterTypes.Text
        Next iX

        With gacColumns(1)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = ColumnAligns.None
            .FilterColumn = "p.delete_ind"
            .FilterType = FilterTypes.Bit
            .FormatCol = FormatTypes.HiddenX
            .ColumnAlias = 492
        End With
        With gacColumns(2)
            .ColumnName = "ID"
            .ColumnWidth = -1
            .FilterColumn = "status_id"
            .DrillColumn = True
            .ColumnAlias = 1218
        End With
        With gacColumns(3)
            .ColumnName = "Name"
            .ColumnWidth = 93
            .FilterColumn = "p.description"
            .SortOrder = 1
            .ColumnAlias = 702
        End With
        With gacColumns(4)
            .ColumnName = "Note"
            .ColumnWidth = 80
            .FilterColumn = "p.note"
            .ColumnAlias = 154
        End With

        With gacColumns(5)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "p.create_timestamp"
            .FormatCol = FormatTypes.ShortDate
            ' Date filtering overrides the Text default from the loop; entry 7 does the same for
            ' the modify date.
            .FilterType = FilterTypes.Date
            .ColumnAlias = 64
        End With

        With gacColumns(6)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "um1.last_name, um1.first_name, um1.mi"
            ' SQLColumn lists the name parts in select-list order (first, middle initial, last),
            ' while FilterColumn names the same fields with last name first. The two orders are
            ' set separately, so changing one does not change the other.
            .SQLColumn = "um1.first_name, um1.mi, um1.last_name"
            .FormatCol = FormatTypes.LNCFI
            .ColumnAlias = 65
        End With

        With gacColumns(7)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "p.modify_timestamp"
            .FormatCol = FormatTypes.ShortDate
            .FilterType = FilterTypes.Date
            .ColumnAlias = 66
        End With

        With gacColumns(8)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = FormatTypes.LNCFI
            .ColumnAlias = 67
        End With
    End Sub
#End Region

End Module
