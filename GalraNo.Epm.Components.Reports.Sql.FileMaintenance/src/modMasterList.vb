' Sets the shared gcTrans and gacColumns for a report on one master list. gcTrans selects
' delete_ind, the item description and list_order from the mstr_lists rows of the given list type,
' sorted by description. gacColumns gets three columns bound to those fields, and the caller's
' title heads the description column.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns

Module modMasterList
    Public Sub NGSetupMasterList(ByRef sTitle As String, ByRef sMasterListName As String)
        Dim i As Short

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = "mstr_lists"
            .Columns = "delete_ind, mstr_list_item_desc, list_order"
            ' Single quotes in the name are doubled so that a type like Men's stays inside the
            ' literal, giving mstr_list_type = 'Men''s'.
            .Where = "where mstr_list_type = '" & Replace(sMasterListName, "'", "''") & "'"
            .OrderBy = "order by mstr_list_item_desc"
        End With

        ReDim gacColumns(0)
        ReDim gacColumns(3)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New MITAREXReportColumns
            gacColumns(i).FilterType = 6
        Next i

        With gacColumns(1)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
        End With
        With gacColumns(2)
            .ColumnName = sTitle
            .ColumnWidth = 167
            .FilterColumn = "mstr_list_item_desc"
            .ColumnAlias = 1203
        End With
        With gacColumns(3)
            .ColumnName = "List Order"
            .ColumnWidth = 33
            .FilterColumn = "list_order"
            .ColumnAlias = 1204
        End With
    End Sub
End Module
