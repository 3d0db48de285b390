Module modStmtExc
    ''' <summary>
    ''' Fills the shared gcTrans and gacColumns for the exceptions list. Temp table rows are
    ''' joined to patient_encounter on enc_id, so a row with no matching encounter is not shown.
    ''' </summary>
    Public Sub NGSetupStmtException(ByRef sTempTableName As String)
        Dim i As Int16

        'Initialize the report columns
        gcTrans = New Odbc.MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table = sTempTableName & " t, patient_encounter pe"
            ' Keep this list in the same order as gacColumns 1 to 7 below. Keep pe.enc_id in
            ' it so the drill column in column 7 has a value.
            .Columns = "pe.enc_nbr, charge_date, patient, sim, description, amt, pe.enc_id"
            .Where = "WHERE t.enc_id = pe.enc_id"
            .OrderBy = "order by pe.enc_nbr"
        End With

        'Me lleno el query con las columnas del reporte y con los los conectores que requiere
        'This method makes the select statement depending on the columns of the report
        gacColumns = Nothing
        ' Index 0 is never filled because the loop starts at 1. Every column begins with
        ' FilterType 6 until its With block below overrides it.
        ReDim gacColumns(7)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New Columns.MITAREXReportColumns
            gacColumns(i).FilterType = 6
        Next i

        'Changed width of enc nbr column & SortOrder to 1
        'Changed width of Dt of Svc column
        With gacColumns(1)
            .ColumnName = "Encounter"
            .ColumnWidth = 36
            .ColumnAlign = 2
            .FilterColumn = "pe.enc_nbr"
            .ColumnAlias = 91
            .FilterType = 3
            ' SortOrder 1 here matches the ORDER BY on pe.enc_nbr above.
            .SortOrder = 1
        End With

        With gacColumns(2)
            .ColumnName = "Dt of Svc"
            .ColumnWidth = 58
            .FilterColumn = "charge_date"
            .FormatCol = 13
            .FilterType = 2
            .ColumnAlias = 114
        End With

        'Changed width of name column
        With gacColumns(3)
            .ColumnName = "Name"
            .ColumnWidth = 93
            .FilterColumn = "patient"
            .ColumnAlias = 94
        End With

        With gacColumns(4)
            .ColumnName = "Sv It"
            .ColumnWidth = 36
            .FilterColumn = "sim"
            .ColumnAlias = 118
        End With

        'Changed width of Sv It Desc column
        With gacColumns(5)
            .ColumnName = "Sv It Desc"
            .ColumnWidth = 93
            .FilterColumn = "description"
            .ColumnAlias = 119
        End With

        'Changed name of column to Amt
        With gacColumns(6)
            .ColumnName = "Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterColumn = "amt"
            .FilterType = 5
            .FormatCol = 11
            .ColumnAlias = 100
        End With

        With gacColumns(7)
            .ColumnName = "pe.enc id"
            .ColumnWidth = -1
            .DrillColumn = True
            .FilterColumn = "pe.enc_id"
            .ColumnAlias = 207
        End With

    End Sub
End Module
