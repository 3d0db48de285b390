' Builds the tax-exemption library report by filling the shared report objects. It replaces
' gcTrans with a select of every 'TE' library, left-joined to that library's state exemption rows.
' It then rebuilds gacColumns with one display and filter definition for each selected expression.
' The query text and the column array are matched by position, so the nine entries in gacColumns
' must stay in the same order as the nine expressions in Columns. Calling any other setup routine
' afterwards overwrites both globals.
#Region " Option Statements "
Option Strict On
Option Explicit On
#End Region

Imports GalraNo.Epm.Components.App.MITAREXApp
Imports GalraNo.Epm.Components.BusinessModel.MITAREXBusinessModel
Imports GalraNo.Epm.Components.Misc.MITAREXMisc
Imports GalraNo.Epm.Components.Odbc.MITAREXOdbc
Imports GalraNo.Epm.Components.Playbook.MITAREXPlaybook
Imports GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
Imports GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFlds
Imports GalraNo.Epm.Components.Reports.Misc.MITAREXReportsMisc
Imports GalraNo.Epm.Components.Reports.TempTables.BelraVo
Imports GalraNo.Epm.Components.Security.MITAREXSecurity

Module modTaxExemption

    Public Sub NGSetupTaxExemption()
        Dim i As Integer
        Dim iCol As Short
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' The outer join keeps a library that has no exemption rows; such a library still
            ' yields one row, with every tm column null.
            .Table = "library_mstr l left outer join tax_exempt_st_sim_sts tm ON l.library_id = tm.library_id"
            .Columns = "l.delete_ind, l.description, tm.sim_code_id, tm.state, tm.effective_date, tm.expiration_date, tm.tax_exemption_always_ind, tm.tax_exemption_rx_on_file_ind, l.library_id "
            ' The type test is only on the library side, so it narrows the libraries without
            ' turning the outer join into an inner one.
            .Where = "where l.library_type = 'TE'"
            .OrderBy = "order by l.description, tm.state"
        End With

        Erase gacColumns
        ' ReDim with 9 gives indexes 0 to 9; the loop below fills 1 to 9 and leaves slot 0 empty,
        ' so the entries are one-based.
        ReDim gacColumns(9)

        For iCol = 1 To CShort(UBound(gacColumns))
            gacColumns(iCol) = New MITAREXReportColumns
            ' Every column starts with kFFShort as its filter type; only the entries that set
            ' FilterType below change it.
            gacColumns(iCol).FilterType = kFFShort
        Next

        i = 1
        With gacColumns(i)
            .ColumnName = "Lib Hid"
            .ColumnWidth = 24
            .ColumnAlign = kColumnAlignLeft
            .FilterColumn = "l.delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "Lib Name"
            .ColumnWidth = 106
            .SkipLine = True
            .FilterColumn = "l.description"
            ' SortOrder 1 here and SortOrder 2 on State follow the OrderBy: library description
            ' first, then state.
            .SortOrder = 1
            .ColumnAlias = 702
            .FilterType = kFFAlphaLeft
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "SIM Code"
            .ColumnWidth = 69
            .FilterColumn = "sim_code_id"
            .ColumnAlias = 2773
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "State"
            .ColumnWidth = 53
            .FilterColumn = "state"
            .SortOrder = 2
            .ColumnAlias = 2301
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "Eff Dt"
            .ColumnWidth = 58
            .FilterColumn = "effective_date"
            .FormatCol = 13
            .ColumnAlias = 1308
            .FilterType = kFFDate
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "Exp Dt"
            .ColumnWidth = 58
            .FilterColumn = "expiration_date"
            .FormatCol = 13
            .ColumnAlias = 1309
            .FilterType = kFFDate
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "Tax Exemption Always"
            .ColumnWidth = 24
            .FilterColumn = "tax_exemption_always_ind"
            .ColumnAlias = 2821
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "Tax Exemption On File"
            .ColumnWidth = 24
            .FilterColumn = "tax_exemption_rx_on_file_ind"
            .ColumnAlias = 2822
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "Library ID"
            .ColumnWidth = kcDrillDownColWidth
            .FilterColumn = "l.library_id"
            .DrillColumn = True
            .ColumnAlias = 1322
        End With

    End Sub
End Module
