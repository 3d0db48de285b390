''' <summary>
''' The general statements listing that MITAREXGeneralRpts.MMRptGeneralStatements sets up: the statement
''' exception report's columns (NGSetupStmtException) for the encounters that statements went out for
''' (patient_encounter's last statement date), each encounter's charges with the date of that statement,
''' narrowed by its statement date range and the rendering providers picked.
''' </summary>
Module modGeneralStmts

    Public Sub NGSetupGeneralStmts()
        Dim i As Int16
        Dim sFATempTbl As String
        Dim sAPTempTbl As String
        Dim sToday As String

        sToday = gcODBC.DBGetDateTime("YYYYMMDD")

        gacTempTbls = Nothing
        ReDim gacTempTbls(2)
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo
        Next i

        sFATempTbl = gcReportMisc.GetRptTempTableName("FA")
        ' The AP table is the rendering provider list that filter 2 joins to c.rendering_id.
        sAPTempTbl = gcReportMisc.GetRptTempTableName("AP")

        With gacTempTbls(1)
            .TempTblName = sFATempTbl
            .TempTblType = 1
            .TempTblAll = True
        End With
        With gacTempTbls(2)
            .TempTblName = sAPTempTbl
            .TempTblType = 2
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ReDim gacTransTS(2)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(2)
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = 1
        Next i

        gacTransTS(1).Sql = gcODBC.CreateTempTableConversion(sFATempTbl, vbNullString) & " (enc_id uniqueidentifier null, statement_date char(8) null, " &
                            "charge_date char(8) null, patient varchar(100) null, sim varchar(30) null, description varchar(80) null, amt numeric(19,2) null)" &
                            gcODBC.CreateTempTableOnCommitPreserveRows()

        ' The filters of step 2 narrow the charges by their encounter's statement date and their rendering provider.
        gacTransTS(2).Sql = "INSERT INTO " & sFATempTbl & " (enc_id, statement_date, charge_date, patient, sim, description, amt) " &
                            "SELECT pe.enc_id, pe.last_statement_date, " & gcODBC.GetDBConvert("c.begin_date_of_service", "char(8)", "YYYYMMDD") & ", " &
                            "isnull(p.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(p.first_name,''), c.service_item_id, sim.description, c.amt " &
                            "FROM charges c INNER JOIN patient_encounter pe ON c.practice_id = pe.practice_id and c.source_id = pe.enc_id " &
                            "LEFT OUTER JOIN person p ON c.person_id = p.person_id " &
                            "LEFT OUTER JOIN service_item_mstr sim ON c.service_item_lib_id = sim.service_item_lib_id and c.service_item_id = sim.service_item_id " &
                            "WHERE c.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and c.source_type = 'V' and pe.last_statement_date is not null "

        gacFilterFields = Nothing
        ReDim gacFilterFields(2)
        For i = 1 To UBound(gacFilterFields)
            gacFilterFields(i) = New MITAREXRptFilterFields
        Next i

        With gacFilterFields(1)
            .SQLInfo = " pe.last_statement_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & Left(sToday, 6) & "01' and '" & sToday & "'"
            .CaptionInfo = "Statement Date"
            .DateType = 17
            .SQLStatement = 2
            .IncludeFilter = True
        End With
        With gacFilterFields(2)
            .DataType = 21
            .TabType = 2
            .SQLStatement = 2
            .TempTableSQL = "AND c.rendering_id = " & sAPTempTbl & ".provider_id"
            .IncludeFilter = True
        End With

        gcTrans = New Odbc.MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table = sFATempTbl & " t, patient_encounter pe"
            ' In the order of gacColumns 1 to 8; pe.enc_id is the drill column's.
            .Columns = "pe.enc_nbr, statement_date, charge_date, patient, sim, description, amt, pe.enc_id"
            .Where = "WHERE t.enc_id = pe.enc_id"
            .OrderBy = "order by pe.enc_nbr"
        End With

        gacColumns = Nothing
        ReDim gacColumns(8)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New Columns.MITAREXReportColumns
            gacColumns(i).FilterType = 6
        Next i

        With gacColumns(1)
            .ColumnName = "Encounter"
            .ColumnWidth = 36
            .ColumnAlign = 2
            .FilterColumn = "pe.enc_nbr"
            .ColumnAlias = 91
            .ColumnFormat = "############"
            .FilterType = 3
            .SortOrder = 1
        End With

        With gacColumns(2)
            .ColumnName = "Stmt Dt"
            .ColumnWidth = 58
            .FilterColumn = "statement_date"
            .FormatCol = 13
            .FilterType = 2
            .ColumnAlias = 25022
        End With

        With gacColumns(3)
            .ColumnName = "Dt of Svc"
            .ColumnWidth = 58
            .FilterColumn = "charge_date"
            .FormatCol = 13
            .FilterType = 2
            .ColumnAlias = 114
        End With

        With gacColumns(4)
            .ColumnName = "Name"
            .ColumnWidth = 93
            .FilterColumn = "patient"
            .ColumnAlias = 94
        End With

        With gacColumns(5)
            .ColumnName = "Sv It"
            .ColumnWidth = 36
            .FilterColumn = "sim"
            .ColumnAlias = 118
        End With

        With gacColumns(6)
            .ColumnName = "Sv It Desc"
            .ColumnWidth = 93
            .FilterColumn = "description"
            .ColumnAlias = 119
        End With

        With gacColumns(7)
            .ColumnName = "Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterColumn = "amt"
            .FilterType = 5
            .FormatCol = 11
            .ColumnAlias = 100
        End With

        With gacColumns(8)
            .ColumnName = "pe.enc id"
            .ColumnWidth = -1
            .DrillColumn = True
            .FilterColumn = "pe.enc_id"
            .ColumnAlias = 207
        End With

    End Sub

End Module
