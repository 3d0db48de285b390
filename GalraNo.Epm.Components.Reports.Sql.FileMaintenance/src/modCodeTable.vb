' Builds the setup for a one-table code listing: gcTrans selects the hidden flag, description and
' code of every code_tables row of one code type, sorted by description, and gacColumns gives the
' three matching column specs. The caller supplies the code type and the heading text for the
' description column.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns

Module modCodeTable

    '---------------------------------------------------------------
    ' NGSetupCodeTables
    '---------------------------------------------------------------
    Public Sub NGSetupCodeTables(ByRef sTitle As String, ByRef sCodeTableName As String)
        '************************************************************
        'Purpose: Setup report spreadsheet
        'Called From: NGSetupRpt-Query
        'Assumes: gcCBReportMisc seted To global report class
        'Effects: Sets up report columns, tranactions, temp tables And computations
        '            in global spreadsheet objects
        '****************************************************************
        'History: 08/16/99
        '****************************************************************
        Dim lCol As Short
        Dim i As Short

        'Setup Main Report Transaction Spec
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = "code_tables"
            .Columns = "delete_ind, description, code"
            ' Single quotes in the code type are doubled so it stays one SQL string literal, so
            ' a'b becomes 'a''b'.
            .Where = "where code_type = '" & Replace(sCodeTableName, "'", "''") & "'"
            .OrderBy = "order by description"
        End With

        'Set up column spec
        ReDim gacColumns(3)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New MITAREXReportColumns
            gacColumns(i).FilterType = MITAREXRptColumns.eFilterType.StringFilter
        Next i

        lCol = 1
        With gacColumns(lCol)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = MITAREXRptColumns.ColAlign.ColAlignLeft
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
        End With

        lCol = 2
        With gacColumns(lCol)
            ' Only this heading comes from the caller; the other headings are fixed.
            .ColumnName = sTitle
            .ColumnWidth = 167
            .FilterColumn = "description"
            .ColumnAlias = 702
        End With

        lCol = 3
        With gacColumns(lCol)
            .ColumnName = "Code"
            .ColumnWidth = 33
            .FilterColumn = "code"
            .ColumnAlias = 1302
        End With

    End Sub
End Module
