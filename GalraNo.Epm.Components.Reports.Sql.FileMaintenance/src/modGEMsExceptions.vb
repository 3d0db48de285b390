''' <summary>
''' Builds the report definition for ICD import exceptions in shared module-level globals, which are
''' rebuilt on each call. It allocates one temp table and queues two statements: the first creates
''' that table and the second fills it from ICD_Import_Excep_TEMP joined to icd9cm_code_mstr. It
''' then points the report select at the temp table and defines nine display columns in the same
''' order as the selected fields.
''' </summary>
Module modGEMsExceptions

    ''' <summary>
    ''' Set up report properties for GEMs Import Exceptions
    ''' </summary>
    Public Sub NGSetupGEMsImportExceptions()
        Dim lComponent As Short
        Dim lsql As String
        Dim lTempTable1 As String
        gacTempTbls = Nothing
        ' ReDim with upper bound 1 gives indices 0 and 1, and the loop starts at 1, so slot 0
        ' stays Nothing and only slot 1 gets a temp-table object.
        ReDim gacTempTbls(1)
        For lComponent = 1 To UBound(gacTempTbls)
            gacTempTbls(lComponent) = New Components.Reports.TempTables.BelraVo
        Next
        'Temp table #1...
        lTempTable1 = gcReportMisc.GetRptTempTableName("FI")
        ' The name from GetRptTempTableName is reused in the CREATE, the INSERT and the report
        ' select, so all three always refer to the same table.
        With gacTempTbls(1)
            .TempTblName = lTempTable1
            .TempTblType = TempTableType_CommonField
            .TempTblAll = True
        End With
        'Transaction time stamps...
        gacTransTS = Nothing
        ReDim gacTransTS(2)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(9)
        ' One loop fills both arrays for indices 1 to 2, pairing each statement slot with a text
        ' filter type.
        For lComponent = 1 To UBound(gacTransTS)
            gacTransTS(lComponent) = New Components.Odbc.MITAREXTransTSType
            'Initialize individual filter types
            gayFilterSQLType(lComponent) = FilterType_Text
        Next
        'TS #1...create Temp1
        lsql = gcODBC.CreateTempTableConversion(lTempTable1, Nothing)
        ' The column list sits between the CREATE prefix and the ON COMMIT suffix, both taken from
        ' gcODBC. All dates are held as varchar text, not date types.
        lsql = lsql & " (icd9cd_code_id varchar(max) NULL," & _
                        "description varchar(500) NULL," & _
                        "mapping_1 varchar(10) NULL," & _
                        "mapping_2 varchar(10) NULL," & _
                        "mapping_3 varchar(10) NULL," & _
                        "eff_date varchar(max) NULL," & _
                        "exp_date varchar(max) NULL," & _
                        "new_eff_date varchar(max) NULL," & _
                        "new_exp_date varchar(max) NULL," & _
                        "del_imp_ind varchar(max) NULL) " & _
                      gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = lsql
        'TS #2...insert into Temp1 from ICD_Import_Excep_TEMP and icd9cm_code_mstr
        lsql = "INSERT INTO " & lTempTable1 & " " & _
               "(icd9cd_code_id, description, mapping_1, mapping_2, mapping_3, eff_date, exp_date, new_eff_date, new_exp_date, del_imp_ind) "
        ' The inner join keeps only staging rows whose code exists in icd9cm_code_mstr, so a
        ' staging code with no master row never reaches the report. Description and current dates
        ' come from the master row, and mappings and new dates come from the staging row.
        ' del_imp_ind is always 'N'.
        lsql = lsql & "select T.icd9cd_code_id, M.description, T.mapping_1, T.mapping_2, T.mapping_3, M.eff_date, M.exp_date, T.new_eff_Date, T.new_exp_date, 'N' from ICD_Import_Excep_TEMP T inner join icd9cm_code_mstr M on M.icd9cm_code_id = T.icd9cd_code_id"
        ' This INSERT needs the table created by statement 1, so the slot order matters.
        gacTransTS(2).Sql = lsql

        'Report SQL
        gcTrans = New Components.Odbc.MITAREXTransType
        ' The report reads only the filled temp table, sorted by code.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = lTempTable1
            .Columns = " icd9cd_code_id, description, mapping_1, mapping_2, mapping_3, eff_date, exp_date, new_eff_date, new_exp_date ,del_imp_ind "
            .Where = Nothing
            .OrderBy = "order by icd9cd_code_id"
        End With

        'Columns
        gacColumns = Nothing
        ReDim gacColumns(9)
        For lComponent = 1 To UBound(gacColumns)
            gacColumns(lComponent) = New Components.Reports.Columns.MITAREXReportColumns
            gacColumns(lComponent).FilterType = FilterType_Text
        Next
        With gacColumns(1)
            .ColumnName = "ICD Code"
            .ColumnWidth = 60
            .ColumnAlign = ColumnAlign_Left
            .FilterColumn = "icd9cd_code_id"
            .FormatCol = FormatCol_text
            .ColumnAlias = 3007
        End With
        With gacColumns(2)
            .ColumnName = "Description"
            .ColumnWidth = 500
            .ColumnAlign = ColumnAlign_Left
            .FilterColumn = "description"
            .FormatCol = FormatCol_text
            .ColumnAlias = 3015
        End With
        ' The three mapping columns set no alignment or format, and they turn DrillColumn off.
        With gacColumns(3)
            .ColumnName = "Mapping 1"
            .ColumnWidth = 60
            .FilterColumn = "mapping_1"
            .DrillColumn = False
            .ColumnAlias = 3008
        End With
        With gacColumns(4)
            .ColumnName = "Mapping 2"
            .ColumnWidth = 60
            .FilterColumn = "mapping_2"
            .DrillColumn = False
            .ColumnAlias = 3009
        End With
        With gacColumns(5)
            .ColumnName = "Mapping 3"
            .ColumnWidth = 60
            .FilterColumn = "mapping_3"
            .DrillColumn = False
            .ColumnAlias = 3010
        End With
        ' Date columns 6 to 9 are right-aligned with MMDDYYYY formatting over the varchar date
        ' text.
        With gacColumns(6)
            .ColumnName = "Eff Date"
            .ColumnWidth = 58
            .ColumnAlign = ColumnAlign_Right
            .FilterColumn = "eff_date"
            .FormatCol = FormatCol_MMDDYYYY
            .ColumnAlias = 3011
        End With
        With gacColumns(7)
            .ColumnName = "Exp Date"
            .ColumnWidth = 58
            .FilterColumn = "exp_date"
            .FormatCol = FormatCol_MMDDYYYY
            .ColumnAlign = ColumnAlign_Right
            .ColumnAlias = 3012
        End With
        With gacColumns(8)
            .ColumnName = "New Eff Date"
            .ColumnWidth = 58
            .ColumnAlign = ColumnAlign_Right
            .FilterColumn = "new_eff_date"
            .FormatCol = FormatCol_MMDDYYYY
            .ColumnAlias = 3013
        End With
        With gacColumns(9)
            .ColumnName = "New Exp Date"
            .ColumnWidth = 58
            .FilterColumn = "new_exp_date"
            .FormatCol = FormatCol_MMDDYYYY
            .ColumnAlign = ColumnAlign_Right
            .ColumnAlias = 3014
        End With
    End Sub
End Module
