' Builds the definition of a report on 275 claim attachments by filling shared module-level arrays
' with SQL text and column settings; it runs no SQL itself. NGSetup275ClaimCreate names one "FA"
' temp table and stores six statements in gacTransTS slots 1 to 6 in the order they must run:
' create the table, copy the caller's rows, then four updates. It then sets gcTrans to select the
' finished table and fills gacColumns with nine report columns whose FilterColumn values follow
' that select list in order. Each array is erased and rebuilt from index 1, so any earlier report
' setup is discarded.
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc

''' <summary>
''' Summary of mod275ClaimCreate.
''' </summary>
Module mod275ClaimCreate
    ''' <summary>
    ''' sTempTableName must name an existing table that has emc_prov_id, enc_id, enc_nbr, pat_name,
    ''' claim_id_nbr, claim_id, practice_id, image_ind and hl7_ind; it is only read, into the FROM
    ''' clause of step 2.
    ''' </summary>
    Public Sub NGSetup275ClaimCreate(ByRef sTempTableName As String)

        'Setup 275 Claim Create
        Dim sTempTable As String
        Dim sTempTableSQL As String
        Dim nCount1 As Short

        Erase gacTempTbls
        ' Index 0 is left unused; only slot 1 gets an object, to match the loops that start at 1.
        ReDim gacTempTbls(1)
        For nCount1 = 1 To UBound(gacTempTbls)
            gacTempTbls(nCount1) = New BelraVo()
        Next nCount1
        sTempTable = gcReportMisc.GetRptTempTableName("FA")

        With gacTempTbls(1)
            .TempTblName = sTempTable
            .TempTblType = 1
            .TempTblAll = True
        End With

        Erase gacTransTS
        ReDim gacTransTS(6)
        Erase gayFilterSQLType
        ReDim gayFilterSQLType(6)
        ' Both arrays share the bound 6, so one loop also sets gayFilterSQLType to 1 for every
        ' statement.
        For nCount1 = 1 To UBound(gacTransTS)
            gacTransTS(nCount1) = New MITAREXTransTSType()
            gayFilterSQLType(nCount1) = 1
        Next nCount1

        ' practice_id is the only column declared Not Null, so a source row with a null
        ' practice_id would make the step 2 insert fail.
        gacTransTS(1).Sql = gcODBC.CreateTempTableConversion(sTempTable, Nothing) & " (" & "emc_prov_id char(30), " & "enc_id uniqueidentifier, " & "enc_nbr char(15) Null, " & "pat_name char(85), " & "claim_id_nbr char(13) NULL, " & "claim_id uniqueidentifier, " & "practice_id char(4) Not Null, " & "create_msg varchar(30) Null, " & "image_ind char(1) NULL, " & "image_msg varchar(30) Null, " & "hl7_ind char(1) Null, " & "hl7_msg varchar(30) Null) " & gcODBC.CreateTempTableOnCommitPreserveRows()


        ' Step 2 copies the caller's rows; create_msg, image_msg and hl7_msg stay null here and
        ' are filled only by steps 3 to 6.
        sTempTableSQL = "INSERT INTO " & sTempTable & " (emc_prov_id, enc_id, enc_nbr, pat_name, claim_id_nbr, claim_id, practice_id, image_ind, hl7_ind) "
        sTempTableSQL = sTempTableSQL & "SELECT emc_prov_id, enc_id, enc_nbr, pat_name, claim_id_nbr, claim_id, practice_id, image_ind, hl7_ind "
        sTempTableSQL = sTempTableSQL & "FROM " & sTempTableName & " snd"
        gacTransTS(2).Sql = sTempTableSQL
        ' Steps 3 and 6 split every row on the two indicators: with image_ind 'Y' and hl7_ind
        ' null, step 3 sets '275 Attachment created', step 4 sets image_msg, step 5 skips the row
        ' and step 6's condition is false for it.
        sTempTableSQL = "UPDATE " & sTempTable & " SET create_msg = '275 Attachment created'"
        sTempTableSQL = sTempTableSQL & " WHERE image_ind = 'Y' OR hl7_ind = 'Y'"
        gacTransTS(3).Sql = sTempTableSQL

        sTempTableSQL = "UPDATE " & sTempTable & " SET image_msg = 'Electronic image data included'"
        sTempTableSQL = sTempTableSQL & " WHERE image_ind = 'Y'"
        gacTransTS(4).Sql = sTempTableSQL

        sTempTableSQL = "UPDATE " & sTempTable & " SET hl7_msg = 'HL7 Data included'"
        sTempTableSQL = sTempTableSQL & " WHERE hl7_ind = 'Y'"

        gacTransTS(5).Sql = sTempTableSQL


        ' NULL <> 'Y' is not true in SQL, so NULL indicators are tested explicitly here so that
        ' every row not matched by step 3 is matched by this step.
        sTempTableSQL = "UPDATE " & sTempTable & " SET create_msg = 'No attachment created'"
        sTempTableSQL = sTempTableSQL & " WHERE (image_ind <> 'Y' OR image_ind IS NULL) AND (hl7_ind <> 'Y' OR hl7_ind IS NULL)"
        gacTransTS(6).Sql = sTempTableSQL

        gcTrans = New MITAREXTransType()
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTempTable
            .Columns = "emc_prov_id, enc_nbr, pat_name, claim_id_nbr, claim_id, practice_id, create_msg, " & "image_msg, hl7_msg "
            ' enc_id is not in the select list but still orders rows within each provider.
            .OrderBy = "order by emc_prov_id, enc_id"
        End With

        Erase gacColumns
        ReDim gacColumns(9)
        ' Every column starts with FilterType 6, and the With blocks below override it only where
        ' they set it, as for Encounter.
        For nCount1 = 1 To UBound(gacColumns)
            gacColumns(nCount1) = New MITAREXReportColumns()
            gacColumns(nCount1).FilterType = 6
        Next nCount1

        With gacColumns(1)
            .ColumnName = "Provider ID"
            .ColumnWidth = 76
            .FilterColumn = "emc_prov_id"
            .SortOrder = 1
            .ColumnAlias = 568
        End With

        With gacColumns(2)
            .ColumnName = "Encounter"
            .ColumnWidth = 69
            .ColumnAlign = 2
            .FilterColumn = "enc_nbr"
            .SortOrder = 2
            .ColumnAlias = 91
            .FilterType = 3
        End With

        With gacColumns(3)
            .ColumnName = "Pat Name"
            .ColumnWidth = 106
            .FilterColumn = "pat_name"
            .ColumnAlias = 94
        End With

        With gacColumns(4)
            .ColumnName = "Claim ID Nbr"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "claim_id_nbr"
            .ColumnAlias = 791
        End With
        With gacColumns(5)
            .ColumnName = "Claim ID"
            .ColumnWidth = -1
            .FilterColumn = "claim_id"
            .DrillColumn = True
            .ColumnAlias = 792
        End With
        With gacColumns(6)
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .ColumnType = 1
            .FilterColumn = "practice_id"
            .ColumnAlias = 68
        End With

        With gacColumns(7)
            .ColumnName = "Created"
            .ColumnWidth = 106
            .FilterColumn = "create_msg"
            ' The numbers match the gacTransTS slots whose UPDATE writes this column: create_msg
            ' is set by both step 3 and step 6.
            .SQLStatement = "3,6"
            .ColumnAlias = 793
        End With
        With gacColumns(8)
            .ColumnName = "Image"
            .ColumnWidth = 106
            .FilterColumn = "image_msg"
            .SQLStatement = "4"
            .ColumnAlias = 794
        End With

        With gacColumns(9)
            .ColumnName = "HL7"
            .ColumnWidth = 106
            .FilterColumn = "hl7_msg"
            .ColumnAlias = 795
            .SQLStatement = "5"
        End With
    End Sub

End Module
