' Builds the setup for a report listing the exception entries of one contract, given by its ID:
' gcTrans joins contract_exception to its contract and to user_mstr twice, once for the creator
' and once for the modifier. gacColumns then holds nine specs, one for each selected expression
' and in the same order. Nothing is run here; the report engine reads gcTrans and gacColumns
' afterwards.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns


Module modContractExc

    'Version   Date        Reason
    ' 5.2 HF-4 06/26/2013  Task #20130531114 - Party/Client Report (all)
    ' 1.0 HF-2 11/04/2003  PRD CR126_CR247
    ' 1.0 HF-2 04/22/2004  SR791
    ' 1.1 HF-7 02/05/2005  TS3365
    '---------------------------------------------------------------
    ' NGSetupContractExceptions
    '---------------------------------------------------------------
    Public Sub NGSetupContractExceptions(ByRef sLibraryID As String)
        '************************************************************
        'Purpose: Setup report spreadsheet
        'Called From: NGSetupRpts
        'Assumes: gcCBReportMisc seted to global report class
        'Effects: Sets up report columns, tranactions, temp tables and computations
        '            in global spreadsheet objects
        '****************************************************************
        'History: 08/16/99
        '         0 11/04/2003  PRD CR126_CR247
        '         1 04/22/2004  SR791
        '         2 02/05/2005  TS3365
        '****************************************************************
        Dim lCol As Short
        Dim i As Short

        'Setup Main Report Transaction Spec
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' The two LEFT JOINs keep exceptions whose creator or modifier has no user_mstr row,
            ' while contract_mstr is comma-joined and tied to the exception in the WHERE clause.
            .Table = "contract_exception ce LEFT JOIN user_mstr um1 ON (ce.created_by = um1.user_id)" & _
                " LEFT JOIN user_mstr um2" & " ON (ce.modified_by = um2.user_id)," & " contract_mstr c"
            ' Each name is built as "last, first mi" with isnull on every part, so a missing user
            ' yields only the separators rather than null.
            .Columns = "c.description, ce.description, ce.create_timestamp, " & _
            "isnull(um1.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & _
                " isnull(um1.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um1.mi,''), ce.modify_timestamp, " & _
                "isnull(um2.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & _
                " isnull(um2.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um2.mi,''), ce.delete_ind, " & _
                "ce.contract_id, ce.contract_exception_id"
            ' The ID's single quotes are doubled so it stays one SQL string literal; because only
            ' one contract is selected, Lib Name holds the same value on every row.
            .Where = "WHERE ce.contract_id = '" & Replace(sLibraryID, "'", "''") & "' and ce.contract_id = c.contract_id"
            ' This order matches SortOrder 1 on Lib Name and 2 on Name.
            .OrderBy = "order by c.description, ce.description"
        End With

        'Set up column spec
        ReDim gacColumns(9)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New MITAREXReportColumns
            gacColumns(i).FilterType = MITAREXRptColumns.eFilterType.StringFilter
        Next i

        lCol = 1
        With gacColumns(lCol)
            .ColumnName = "Lib Name"
            .ColumnWidth = 106
            .FilterColumn = "c.description"
            .SkipLine = True
            .ColumnAlias = 702
            .SortOrder = 1
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Name"
            .ColumnWidth = 93
            .FilterColumn = "ce.description"
            .ColumnAlias = 1303
            .SortOrder = 2
            .RepeatColumn = True
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "ce.create_timestamp"
            .FormatCol = 39
            .FilterType = MITAREXRptColumns.eFilterType.DateBox
            .ColumnAlias = 64
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            ' The filter column repeats the select-list name expression word for word, so a change
            ' to one copy needs the same change to the other.
            .FilterColumn = "isnull(um1.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & _
                " isnull(um1.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um1.mi,'')"
            .ColumnAlias = 65
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "ce.modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 66
            .FilterType = MITAREXRptColumns.eFilterType.DateBox
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            ' Same repetition as the Created By filter, using the um2 alias for the modifier.
            .FilterColumn = "isnull(um2.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & _
                " isnull(um2.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um2.mi,'')"
            .ColumnAlias = 67
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = MITAREXRptColumns.ColAlign.ColAlignLeft
            .FilterColumn = "ce.delete_ind"
            .FormatCol = 45
            ' Unlike the other columns, the hidden flag here gets the YesNo filter in place of the
            ' default string filter.
            .FilterType = MITAREXRptColumns.eFilterType.YesNo
            .ColumnAlias = 492
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Library ID"
            .ColumnWidth = -1
            .FilterColumn = "ce.contract_id"
            ' The contract ID column is the one marked as the drill column.
            .DrillColumn = True
            .ColumnAlias = 1304
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "SIM ID"
            .ColumnWidth = -1
            ' The exception's own ID is typed as text, like the contract ID column before it.
            .FilterColumn = "ce.contract_exception_id"
            .ColumnType = MITAREXRptColumns.ColType.Text
            .ColumnAlias = 1305
        End With
        lCol = lCol + 1
    End Sub
End Module
