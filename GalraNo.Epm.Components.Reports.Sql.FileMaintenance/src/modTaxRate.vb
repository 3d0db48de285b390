' Builds the tax-rate report the same way. One call resets gcTrans to a select of every 'TX'
' library left-joined to tax_rate_mstr, and rebuilds gacColumns with fourteen column definitions,
' one per expression in Columns and in the same order. A library with no rate rows still gives one
' row with the rate fields null, while a library with three rates gives three rows. Rows are
' ordered by library description, rate description and sequence number, and the SortOrder values
' on the matching columns repeat that order. Each call overwrites the shared globals left by any
' earlier setup.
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

Module modTaxRate

    Public Sub NGSetupTaxRate()
        Dim i As Integer
        Dim iCol As Short
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' Both tables carry description and delete_ind, so those names are qualified with l or
            ' tm in the select, order and filters; the remaining column names are left bare.
            .Table = "library_mstr l left outer join tax_rate_mstr tm ON l.library_id = tm.library_id"
            .Columns = "l.delete_ind, l.description, tm.description, cpt4_code_id, eff_date, exp_date, tax_rate_perc, include_self_pay_enc_ind, payer_exclude_ind, sim_exclude_ind, seq_nbr, self_pay_enc_mode, tm.delete_ind, l.library_id "
            .Where = "where l.library_type = 'TX'"
            .OrderBy = "order by l.description, tm.description, tm.seq_nbr"
        End With

        Erase gacColumns
        ' Fourteen slots above the unused index 0, matching the fourteen expressions in Columns.
        ReDim gacColumns(14)

        For iCol = 1 To CShort(UBound(gacColumns))
            gacColumns(iCol) = New MITAREXReportColumns
            ' kFFShort is the default filter type; the name and date columns override it below.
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
            .SortOrder = 1
            .ColumnAlias = 702
            .FilterType = kFFAlphaLeft
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "Tax Rate Desc"
            .ColumnWidth = 93
            .FilterColumn = "tm.description"
            ' This is the second sort key after the library name; Seq further down is the third,
            ' mirroring the OrderBy.
            .SortOrder = 2
            .ColumnAlias = 2301
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "CPT4"
            .ColumnWidth = 69
            .FilterColumn = "cpt4_code_id"
            .ColumnAlias = 1307
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "Eff Dt"
            .ColumnWidth = 58
            .FilterColumn = "eff_date"
            .FormatCol = 13
            .ColumnAlias = 1308
            .FilterType = kFFDate
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "Exp Dt"
            .ColumnWidth = 58
            .FilterColumn = "exp_date"
            .FormatCol = 13
            .ColumnAlias = 1309
            .FilterType = kFFDate
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "Percent"
            .ColumnWidth = 66
            .ColumnAlign = kColumnAlignRight
            .FilterColumn = "tax_rate_perc"
            .ColumnAlias = 2302
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "Self Pay"
            .ColumnWidth = 33
            .ColumnAlign = kColumnAlignLeft
            .FilterColumn = "include_self_pay_enc_ind"
            .FormatCol = 45
            .ColumnAlias = 2303
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "Payer Exc"
            .ColumnWidth = 33
            .ColumnAlign = kColumnAlignLeft
            .FilterColumn = "payer_exclude_ind"
            .FormatCol = 45
            .ColumnAlias = 2304
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "SIM Exc"
            .ColumnWidth = 33
            .ColumnAlign = kColumnAlignLeft
            .FilterColumn = "sim_exclude_ind"
            .FormatCol = 45
            .ColumnAlias = 2305
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "Seq"
            .ColumnWidth = 24
            .ColumnAlign = kColumnAlignRight
            .FilterColumn = "seq_nbr"
            .SortOrder = 3
            .ColumnAlias = 1282
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "Mode"
            .ColumnWidth = 24
            .FilterColumn = "self_pay_enc_mode"
            .ColumnAlias = 2306
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "Tax Hid"
            .ColumnWidth = 33
            .ColumnAlign = kColumnAlignLeft
            ' tm.delete_ind is the rate's own hidden flag, separate from the library's
            ' l.delete_ind in the first column; for a library with no rates it comes back null.
            .FilterColumn = "tm.delete_ind"
            .FormatCol = 45
            .ColumnAlias = 2307
        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "Library ID"
            .ColumnWidth = kcDrillDownColWidth
            .FilterColumn = "l.library_id"
            ' The drill-down column is last, matching l.library_id at the end of Columns; it is
            ' the library key, so every rate row of one library carries the same value.
            .DrillColumn = True
            .ColumnAlias = 1322
        End With

    End Sub
End Module
