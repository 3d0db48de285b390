' Sets up a plain listing of the connection table, sorted by description, as the shared gcTrans
' select plus five report columns. It runs no SQL and adds no row filter of its own.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns

Module modRemoteConnections

    Public Sub NGSetupRemoteConnections()
        Dim passIdx As Short

        ' Replaces any earlier gcTrans, so whatever a previous setup left there is discarded.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = "connection"
            ' The order matches gacColumns 1 to 5, whose FilterColumn values name these same
            ' columns.
            .Columns = "delete_ind, " & _
                "description, " & _
                "block_size, " & _
                "transfer_interval, " & _
                "note "
            .OrderBy = "order by description"
        End With

        ' Slots 1 to 5 are built with FilterType 6 and slot 0 stays Nothing. Only the Hid column
        ' changes FilterType, to 4.
        ReDim gacColumns(5)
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
            .FilterType = 4
            .ColumnAlias = MITAREXReportColumns.ColAliases.Hide
        End With

        'Remote connection description
        With gacColumns(2)
            .ColumnName = "Connection"
            .ColumnWidth = 146
            .FilterColumn = "description"
            .ColumnAlias = MITAREXReportColumns.ColAliases.Description
        End With

        'Block size
        With gacColumns(3)
            .ColumnName = "Block Size"
            .ColumnWidth = 76
            .FilterColumn = "block_size"
            .ColumnAlias = MITAREXReportColumns.ColAliases.RemoteBlockSize
        End With

        'Transfer interval
        With gacColumns(4)
            .ColumnName = "Transfer Int."
            .ColumnWidth = 76
            .FilterColumn = "transfer_interval"
            .ColumnAlias = MITAREXReportColumns.ColAliases.RemoteTransferInterval
        End With

        'Note
        With gacColumns(5)
            .ColumnName = "Note"
            .ColumnWidth = 146
            .FilterColumn = "note"
            .ColumnAlias = MITAREXReportColumns.ColAliases.Notes
        End With

    End Sub
End Module
