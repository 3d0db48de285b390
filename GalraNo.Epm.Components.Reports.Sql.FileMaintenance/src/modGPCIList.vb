''' <summary>
''' Defines the GPCI list report in the shared gcTrans and gacColumns globals: a select over
''' gpci_mstr joined to its library row, plus seven display columns. A running index, liColIndex,
''' moves through the columns so that each block fills the next slot. The two sort orders and the
''' group-by on library description match the query's order by.
''' </summary>
Module modGPCIList

    ''' <summary>
    ''' Set up report properties for GPCI List
    ''' </summary>
    Public Sub NGSetupGPCI()
        Dim liColCount As Short
        Dim liColIndex As Short

        gcTrans = New Components.Odbc.MITAREXTransType

        With gcTrans
            .Init()
            .Trans = "select"
            .Table = "gpci_mstr gm INNER JOIN library_mstr lm ON (lm.library_id = gm.gpci_lib_id)"
            .Columns = "lm.description, lm.delete_ind, gm.carrier_locality, gm.description, gm.gpci_work, gm.gpci_pe, gm.gpci_pli "
            .OrderBy = "order by lm.description, gm.carrier_locality "
        End With

        'Columns
        gacColumns = Nothing
        ' Indices 1 to 7 hold one column per selected field, in the same order, and slot 0 stays
        ' Nothing.
        ReDim gacColumns(7)
        For liColCount = 1 To UBound(gacColumns)
            gacColumns(liColCount) = New Components.Reports.Columns.MITAREXReportColumns
            gacColumns(liColCount).FilterType = FilterType_Text
        Next

        liColIndex = 1

        ' liColIndex is incremented inside each With block. The With target is evaluated once on
        ' entry, so later property sets still apply to the column being defined. After the last
        ' block the index is 8 and is not used again.
        With gacColumns(liColIndex)
            .ColumnName = "Library Description"
            .ColumnWidth = 106
            .FilterColumn = "lm.description"
            .FilterType = FilterType_Text
            .SortOrder = 1
            .SkipLine = True
            liColIndex += 1
            .ColumnAlias = 259
            .ColumnGroupBy = True
        End With

        With gacColumns(liColIndex)
            .ColumnName = "Hid"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlign_Center
            .FilterColumn = "lm.delete_ind"
            .FilterType = FilterType_Checkbox
            .FilterType = FilterType_Text
            .FormatCol = FormatCol_Checkbox
            .SkipLine = True
            liColIndex = liColIndex + 1
            .ColumnAlias = 492
        End With

        With gacColumns(liColIndex)
            .ColumnName = "Carrier/Locality"
            .ColumnWidth = 72
            .FilterColumn = "gm.carrier_locality"
            .FilterType = FilterType_Text
            .SortOrder = 2
            liColIndex += 1
            .ColumnAlias = 1820
        End With

        With gacColumns(liColIndex)
            .ColumnName = "Description"
            .ColumnWidth = 106
            .FilterColumn = "gm.description"
            .FilterType = FilterType_Text
            liColIndex += 1
            .ColumnAlias = 117
        End With

        ' The three GPCI factors are right-aligned and have no SortOrder, so library description
        ' and carrier/locality are the only sort keys.
        With gacColumns(liColIndex)
            .ColumnName = "GPCI Work"
            .ColumnWidth = 33
            .FilterColumn = "gm.gpci_work"
            .ColumnAlign = ColumnAlign_Right
            .ColumnAlias = 1821
            liColIndex += 1
        End With

        With gacColumns(liColIndex)
            .ColumnName = "GPCI PE"
            .ColumnWidth = 33
            .FilterColumn = "gm.gpci_pe"
            .ColumnAlign = ColumnAlign_Right
            .ColumnAlias = 1822
            liColIndex += 1
        End With

        With gacColumns(liColIndex)
            .ColumnName = "GPCI PLI"
            .ColumnWidth = 33
            .FilterColumn = "gm.gpci_pli"
            .ColumnAlign = ColumnAlign_Right
            .ColumnAlias = 1823
            liColIndex += 1
        End With

    End Sub
End Module
