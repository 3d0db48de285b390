' Prepares a report of financial transaction result messages by filling shared module-level
' globals; it stores SQL text rather than running it. Two temp tables are registered. Ten
' statements go into gacTransTS in a fixed order: create the result table, copy rows from
' financial_trans_result, then updates that fill patient name, encounter or invoice number,
' severity, location and severity description. It then defines a create-date filter and a
' message-code filter, the final select in gcTrans, and eleven display columns whose FilterColumn
' values name the select's columns. A non-empty sTmpTbl narrows the copy to the newest results for
' the encounters listed in that table.
Imports GalraNo.Epm.Components.Reports

Friend Module NGEPMConvertInProgress

#Region "Public Subs"



	Public Sub NGSetupConvertInProgress(ByVal sTmpTbl As String)
		Dim iLoop As Short
		Dim index As Short
        Dim sSQL As String = String.Empty
		Dim sMaxDate As String
		Dim sMinDate As String
        Dim MsgRsltFA As String
        Dim MsgRsltRM As String

        ' Min and max both take the database's current date, so the default Create Date range
        ' covers only today.
        sMinDate = MITAREXFinancialRptsGlobals.gcODBC.DBGetDateTime("YYYYMMDD")
        sMaxDate = MITAREXFinancialRptsGlobals.gcODBC.DBGetDateTime("YYYYMMDD")

        ' Index 0 is left unused here and in every array below, because each loop runs from 1 to
        ' UBound.
        ReDim gacTempTbls(2)

        For iLoop = 1 To UBound(gacTempTbls)
            gacTempTbls(iLoop) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next iLoop

        ' The FA table receives the result rows. The RM table is only referenced by the message
        ' filter's join on message_code.
        MsgRsltFA = gcReportMisc.GetRptTempTableName("FA")
        MsgRsltRM = gcReportMisc.GetRptTempTableName("RM")
        With gacTempTbls(1)
            .TempTblName = MsgRsltFA
            .TempTblType = 1 'CONSTANT
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = MsgRsltRM
            .TempTblType = 103 'CONSTANT
            .TempTblAll = True
        End With

        ' Each statement gets filter SQL type 1. Slot order is run order: slot 1 must create the
        ' table before slot 2 fills it, and the later updates read columns that slot 2 or an
        ' earlier update wrote.
        ReDim gacTransTS(10)
        ReDim gayFilterSQLType(10)
        For iLoop = 1 To UBound(gacTransTS)
            gacTransTS(iLoop) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            gayFilterSQLType(iLoop) = 1
        Next iLoop


        ' The create prefix and the trailing clause come from gcODBC, so the final statement text
        ' depends on the database in use.
        sSQL = gcODBC.CreateTempTableConversion(MsgRsltFA, Nothing)
        sSQL = sSQL & " (ft_result_id uniqueidentifier null, "
        sSQL = sSQL & "code varchar(10) null, "
        sSQL = sSQL & "message_result varchar(1000) null, "
        sSQL = sSQL & "practice_id char(4) null, "
        sSQL = sSQL & "source_id uniqueidentifier null, "
        sSQL = sSQL & "source_type char(1) null, "
        sSQL = sSQL & "charge_id uniqueidentifier null, "
        sSQL = sSQL & "trans_detail_id uniqueidentifier null, "
        sSQL = sSQL & "patient_name varchar(150) null, "
        sSQL = sSQL & "enc_nbr numeric null, "
        sSQL = sSQL & "invoice_nbr numeric null, "
        sSQL = sSQL & "location_id uniqueidentifier, "
        sSQL = sSQL & "location_name varchar(40) null, "
        sSQL = sSQL & "create_timestamp datetime null, "
        sSQL = sSQL & "created_by int null, "
        sSQL = sSQL & "modify_timestamp datetime null, "
        sSQL = sSQL & "modified_by int null, "
        sSQL = sSQL & "service_item_id varchar(12) null, "
        sSQL = sSQL & "severity char(1) null, "
        sSQL = sSQL & "severity_desc char(12) null)"
        sSQL = sSQL & gcODBC.CreateTempTableOnCommitPreserveRows()

        gacTransTS(1).Sql = sSQL


        ' Only thirteen columns are copied. patient_name, enc_nbr, invoice_nbr, the location
        ' columns and the severity columns stay null until the updates fill them.
        sSQL = "INSERT into " & MsgRsltFA & "(ft_result_id, code, message_result, practice_id, source_id, source_type, charge_id, trans_detail_id,  "
        sSQL = sSQL & "  service_item_id, "
        sSQL = sSQL & "create_timestamp, created_by, modify_timestamp, modified_by) "
        ' Rows must have a source_id that is an enc_id in sTmpTbl and a code other than DBG or TR.
        ' They must also share the single newest create_timestamp among those rows. For example,
        ' if matching rows were created at 10:00 and 10:05, only the 10:05 rows are copied.
        If sTmpTbl <> "" Then
            sSQL = sSQL & " SELECT ftr.ft_result_id, ftr.code, ftr.message_result, ftr.practice_id, ftr.source_id, ftr.source_type, ftr.charge_id, ftr.trans_detail_id, ftr.service_item_id, ftr.create_timestamp, ftr.created_by, ftr.modify_timestamp, ftr.modified_by"
            sSQL = sSQL & " FROM financial_trans_result ftr WHERE ftr.source_id in (select enc_id from " & sTmpTbl & ") and ftr.code not in ('DBG','TR') and ftr.create_timestamp in (select top 1 ftr1.create_timestamp from financial_trans_result ftr1"
            sSQL = sSQL & " WHERE ftr1.source_id in (select enc_id from " & sTmpTbl & ") and ftr1.code not in ('DBG','TR') order by ftr1.create_timestamp desc)"
            sSQL = sSQL & " order by ftr.create_timestamp desc, ftr.source_id "
        Else
            ' Without sTmpTbl every row is selected here. The filter fields name the ftr alias,
            ' which only this statement defines.
            sSQL = sSQL & " SELECT ftr.ft_result_id, ftr.code, ftr.message_result, ftr.practice_id, ftr.source_id, ftr.source_type, ftr.charge_id, ftr.trans_detail_id, ftr.service_item_id, ftr.create_timestamp, ftr.created_by, ftr.modify_timestamp, ftr.modified_by"
            sSQL = sSQL & " FROM financial_trans_result ftr "
        End If

        gacTransTS(2).Sql = sSQL

        ' Builds "Last, First Middle". isnull turns a missing part into an empty string, and
        ' gcODBC supplies the concatenation operator. Rows whose source_id matches no enc_id keep
        ' a null name.
        sSQL = "UPDATE " & MsgRsltFA & " "
        sSQL = sSQL & "SET patient_name = isnull(per.last_name,'') " & gcODBC.GetDBConcat
        sSQL = sSQL & " ', ' " & gcODBC.GetDBConcat
        sSQL = sSQL & " isnull(per.first_name,'') " & gcODBC.GetDBConcat
        sSQL = sSQL & " ' ' " & gcODBC.GetDBConcat
        sSQL = sSQL & " isnull(per.middle_name,'') "
        sSQL = sSQL & "FROM person per left join patient_encounter pe on per.person_id = pe.person_id "
        sSQL = sSQL & "WHERE " & MsgRsltFA & ".source_id = pe.enc_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(3).Sql = sSQL

        ' Invoice rows (source type I) put their invoice number in enc_nbr, so the E/I column
        ' shows whichever number applies and invoice_nbr stays null.
        sSQL = "UPDATE " & MsgRsltFA & " SET enc_nbr = inv.invoice_nbr FROM invoices inv WHERE " & MsgRsltFA & ".practice_id = inv.practice_id and " & MsgRsltFA & ".source_type = 'I' and " & MsgRsltFA & ".source_id = inv.invoice_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(4).Sql = sSQL

        ' Encounter rows (source type V) get the encounter number in the same column.
        sSQL = "UPDATE " & MsgRsltFA & " SET enc_nbr = pe.enc_nbr FROM patient_encounter pe WHERE " & MsgRsltFA & ".practice_id = pe.practice_id and " & MsgRsltFA & ".source_type = 'V' and " & MsgRsltFA & ".source_id = pe.enc_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(5).Sql = sSQL

        sSQL = String.Empty
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(6).Sql = sSQL

        ' severity comes from attribute1 of the fin_tran_result code row that matches the message
        ' code. Slot 10 later maps that value to a description, so this update must run first.
        sSQL = "UPDATE " & MsgRsltFA & " SET severity = ct.attribute1 FROM code_tables ct WHERE " & MsgRsltFA & ".code = ct.code and ct.code_type = 'fin_tran_result'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(7).Sql = sSQL


        ' Sets both location id and name through the row's encounter. Slot 9 then sets the name
        ' again from location_id alone.
        sSQL = "Update " & MsgRsltFA & " set location_name = l.location_name, location_id = pe.location_id "
        sSQL = sSQL & "FROM patient_encounter pe, financial_trans_result ftr, location_mstr l  WHERE " & MsgRsltFA & ".ft_result_id = ftr.ft_result_id AND " & MsgRsltFA & ".source_id = pe.enc_id and pe.location_id = l.location_id  "
        gacTransTS(8).Sql = sSQL


        sSQL = "UPDATE " & MsgRsltFA & " SET location_name = lm.location_name FROM location_mstr lm where " & MsgRsltFA & ".location_id = lm.location_id "
        gacTransTS(9).Sql = sSQL


        sSQL = "UPDATE " & MsgRsltFA & " SET severity_desc = ct.description FROM code_tables ct WHERE " & MsgRsltFA & ".severity = ct.code and ct.code_type = 'fin_tran_result_sev'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(10).Sql = sSQL

      
        'Setup the Filter Fields.
        ReDim gacFilterFields(2)

        For iLoop = 1 To UBound(gacFilterFields)

            gacFilterFields(iLoop) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        Next iLoop

        With gacFilterFields(1)

            .SQLInfo = " ftr.create_timestamp "
            .DataType = 1 'DateTime
            .FormatString = "YYYYMMDD"
            ' Forms a range pair quoted as 'D' and 'D', where D is today's YYYYMMDD value taken
            ' above.
            .DefaultData = "'" & sMinDate & "' and '" & sMaxDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 2
            ' The date type depends on whether the run is limited to the encounters in sTmpTbl.
            If sTmpTbl <> "" Then
                .DateType = 20
            Else
                .DateType = 1
            End If
            .IncludeFilter = True
        End With


        With gacFilterFields(2)
            .DataType = 21  'MsgRslt
            ' TabType 103 matches the type given to the RM temp table, and the join ties ftr.code
            ' to that table's message_code.
            .TabType = CStr(103)   'CONSTANT
            .SQLStatement = 2
            .TempTableSQL = "AND ftr.code = " & MsgRsltRM & ".message_code "
            .IncludeFilter = True
        End With

        'Setup the Column Information.

        'Init Trans object
        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        ' The report's final query reads the FA table as alias f. create_timestamp is qualified
        ' with f; the other column names are not.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = MsgRsltFA & " f "
            .Columns = "patient_name, location_name, enc_nbr, source_type, message_result, severity_desc, f.create_timestamp, service_item_id, practice_id, source_id, modify_timestamp, location_id "
            .Where = Nothing
            .OrderBy = "order by patient_name "
        End With


        iLoop = 1
        ' Every column starts with FilterType 6 unless overridden below. Each With block binds its
        ' element before index is incremented, so assignments after the increment still go to the
        ' same column.
        ReDim gacColumns(11)
        For iLoop = 1 To UBound(gacColumns)
            gacColumns(iLoop) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            gacColumns(iLoop).FilterType = 6
        Next
        index = 1
        With gacColumns(index)
            .ColumnName = "Pat Name" : .ColumnWidth = 0 : .FilterColumn = "patient_name" : index = index + 1
            .ColumnAlias = 94
            .SQLStatement = "3"
        End With
        With gacColumns(index)
            .ColumnName = "Loc Name" : .ColumnWidth = 0 : .FilterColumn = "location_name" : index = index + 1
            .ColumnAlias = 73
        End With
        ' The format string shows enc_nbr as a whole number of up to twelve digits. SortOrder 3
        ' and service item's SortOrder 4 are the only explicit sort positions set.
        With gacColumns(index)
            .ColumnName = "E/I" : .ColumnWidth = 36
            .ColumnAlign = 2
            .FilterColumn = "enc_nbr"
            .SortOrder = 3
            .ColumnAlias = 91
            .ColumnFormat = "############" : index = index + 1
            .FilterType = 3
        End With
        ' A width of -1 appears on every column not meant to be shown.
        With gacColumns(index)
            .ColumnName = "Source Type" : .ColumnWidth = -1 : .ColumnType = 2 : .FilterColumn = "source_type" : index = index + 1
            .ColumnAlias = 419
            .FilterType = 1
        End With
        With gacColumns(index)
            ' The message column is the widest at 240, and the Severity column below shows
            ' severity_desc from slot 10.
            .ColumnName = "Message" : .ColumnWidth = 240 : .FilterColumn = "message_result" : .SQLStatement = "2" : index = index + 1
            .ColumnAlias = 2833
        End With
        With gacColumns(index)
            .ColumnName = "Severity" : .ColumnWidth = 76 : .FilterColumn = "severity_desc" : .SQLStatement = "7" : index = index + 1
            .ColumnAlias = 2834
        End With
        With gacColumns(index)
            .ColumnName = "Crt Dt" : .ColumnWidth = 58 : .FilterColumn = "f.create_timestamp" : .FormatCol = 4 : index = index + 1
            .ColumnAlias = 201
            .FilterType = 9
        End With
        With gacColumns(index)
            .ColumnName = "Sv It" : .ColumnWidth = 36 : .FilterColumn = "service_item_id" : .SortOrder = 4 : index = index + 1
            .ColumnAlias = 118
            .FilterType = 1
        End With
        With gacColumns(index)
            .ColumnName = "Prac ID" : .ColumnWidth = -1 : .ColumnType = 1 : .FilterColumn = "practice_id" : index = index + 1
            .ColumnAlias = 68
        End With
        With gacColumns(index)
            ' source_id is the only column marked as a drill column; it carries the invoice or
            ' encounter id behind each row.
            .ColumnName = "SourceID (Hidden)" : .ColumnWidth = -1 : .ColumnType = 6 : .FilterColumn = "source_id" : .DrillColumn = True : index = index + 1
            .ColumnAlias = 207
        End With
        With gacColumns(index)
            ' location_id gets its value from slot 8, and slot 9 derives location_name from it.
            .ColumnName = "LocationID (Hidden)" : .ColumnWidth = -1 : .ColumnType = 32 : .FilterColumn = "location_id" : index = index + 1
            .ColumnAlias = 1355
            .FilterType = 1 'INT
        End With
    End Sub
#End Region

End Module
