' Sets up a listing of revenue_code_mstr that adds each code's occurrence and value code
' descriptions from code_tables, sorted by the revenue code description. Two aliases of
' code_tables are joined, one for each code type, and every column is qualified with its alias.
' Only gcTrans and gacColumns are filled.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns

Module modRevCodes

    Public Sub NGSetupRevenueCodes()
        Dim passIdx As Short

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' The code_type tests are in the ON clauses, so a revenue code with no matching
            ' occurrence or value code still appears, with a null description, instead of being
            ' dropped.
            .Table = "revenue_code_mstr r LEFT OUTER JOIN code_tables ct ON r.occur_code = ct.code and ct.code_type = 'occurrence_codes' "
            .Table &= "LEFT OUTER JOIN code_tables ct2 ON r.value_code = ct2.code and ct2.code_type = 'value_codes'"

            ' Three selected columns are named description, so each one is qualified, and the
            ' FilterColumn values below use the same qualified names.
            .Columns = "r.delete_ind, r.description, revenue_code_id, ct.description, ct2.description"
            .OrderBy = "order by r.description"
        End With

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
            .FilterColumn = "r.delete_ind"
            .FormatCol = 45
            .ColumnAlias = MITAREXReportColumns.ColAliases.Hide
        End With

        'Description
        With gacColumns(2)
            .ColumnName = "Description"
            .ColumnWidth = 93
            .FilterColumn = "r.description"
            ' Description is the only column here that sets SortOrder.
            .SortOrder = 1
            .ColumnAlias = MITAREXReportColumns.ColAliases.Description
        End With

        'code
        With gacColumns(3)
            .ColumnName = "Code"
            .ColumnWidth = 53
            .FilterColumn = "revenue_code_id"
            .DrillColumn = True
            .ColumnAlias = MITAREXReportColumns.ColAliases.RevenueCodeID
        End With

        'Occur Cd
        With gacColumns(4)
            .ColumnName = "Occur Cd"
            .ColumnWidth = 150
            .FilterColumn = "ct.description"

            .ColumnAlias = MITAREXReportColumns.ColAliases.OccurCode
        End With

        'Value cd
        With gacColumns(5)
            .ColumnName = "Value Cd"
            .ColumnWidth = 240
            .FilterColumn = "ct2.description"

            .ColumnAlias = MITAREXReportColumns.ColAliases.ValueCodeDescription
        End With

    End Sub
End Module
