' Builds, without running any of it, the SQL and layout for an eligibility batch submission
' report, and stores them in shared globals. These are a temp-table descriptor in gacTempTbls,
' numbered statements in gacTransTS, the final SELECT in gcTrans and twelve column definitions in
' gacColumns. TempTableName first finds the newest batch name with status S or E for the current
' user and practice. That name filters which transactions are copied into the report table, and it
' is also read directly as a table. The statements are stored so that creating the temp table
' comes before filling it, cleaning empty dependent names and moving the batch's xref rows through
' status updates.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns

Module modEligBatchSubmit
    
    ''' <summary>
    ''' sJobPracticeId is optional and only narrows the elig_ref_transactions insert; the routine
    ''' never assigns it despite ByRef.
    ''' </summary>
    Public Sub NGSetupEligibilitySubmit(Optional ByRef sJobPracticeId As String = "")
        Dim lTrans_key As String = String.Empty
        Dim sFrom As String
        Dim lCtr As Int16
        Dim lTempTbls As String
        Dim lTempTable As String = String.Empty
        Dim sBatchCriticalValueName As String
        Dim sBatchNameLiteral As String
        Dim lColTableName As String
        Dim lActColName As String
        ' Each step overwrites oSBMsg with its section label, so an error report names the last
        ' section reached.
        Dim oSBMsg As New System.Text.StringBuilder(String.Empty)
        On Error GoTo Err_Renamed

        oSBMsg.Clear.Append("   Section :- Initialize Temp Tables ")
        gacTempTbls = Nothing
        ' ReDim gacTempTbls(1) gives indices 0 and 1; only index 1 is filled, as with every
        ' 1-based array here.
        ReDim gacTempTbls(1)

        For lCtr = 1 To UBound(gacTempTbls)
            gacTempTbls(lCtr) = New TempTables.BelraVo
        Next lCtr


        oSBMsg.Clear.Append("   Section :- Get Report Temp Table Name FC")
        ' The name returned for "FC" is the table that the CREATE, both INSERTs, the UPDATE on
        ' dependent_name and gcTrans all target.
        lTempTbls = gcReportMisc.GetRptTempTableName("FC")

        With gacTempTbls(1)
            .TempTblName = lTempTbls
            .TempTblType = 1
            .TempTblAll = True
        End With

        oSBMsg.Clear.Append("   Section :- Initailize transaction types")
        gacTransTS = Nothing
        ' There are nine slots, 1 to 9, but Sql is assigned only to 1 through 8, and slot 3 only
        ' when a batch name exists; gayFilterSQLType runs parallel and is set to 1 for every slot.
        ReDim gacTransTS(9)

        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(9)
        For lCtr = 1 To UBound(gacTransTS)
            gacTransTS(lCtr) = New MITAREXTransTSType
            gayFilterSQLType(lCtr) = 1
        Next lCtr

        oSBMsg.Clear.Append("   Section :- Prepare SQL Query for gacTransTS(1).Sql ")
        ' These SELECT expressions map to lActColName by position, so both lists must keep the
        ' same order; ct3 (relation) feeds patient_relationship, ct1 feeds status and ct2 feeds
        ' resp_status.
        lColTableName = ("p.practice_name, ")
        lColTableName &= "pm.payer_name, "
        ' Names are formatted as "last, first middle", with each part wrapped in isnull so one
        ' null part does not null the whole result; e.g. Smith, Ann and a null middle name give
        ' "Smith, Ann ".
        lColTableName &= "isnull(ert.rec_lname,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(ert.rec_fname,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(ert.rec_mname,''),"
        lColTableName &= "ert.rec_id_code, "
        lColTableName &= "isnull(ert.subscriber_lname,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(ert.subscriber_fname,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(ert.subscriber_mname,''),"
        lColTableName &= "isnull(ert.dependent_lname,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(ert.dependent_fname,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(ert.dependent_mname,''),"
        lColTableName &= "ert.person_nbr, "
        lColTableName &= "ct3.description, "
        lColTableName &= "ct1.description, "
        lColTableName &= "ct2.description, "
        lColTableName &= "ert.error_desc, "
        lColTableName &= "ert.error_loc "

        ' This target list is reused by both INSERTs, the SELECT from the batch table and gcTrans;
        ' its trailing space keeps the appended "FROM" separate.
        lActColName = "practice_name, "
        lActColName &= "payer_name, "
        lActColName &= "receiver_name, "
        lActColName &= "rec_id_code,"
        lActColName &= "subscriber_name,"
        lActColName &= "dependent_name,"
        lActColName &= "person_nbr, "
        lActColName &= "patient_relationship, "
        lActColName &= "status, "
        lActColName &= "resp_status, "
        lActColName &= "error_desc, "
        lActColName &= "error_loc "

        ' The DDL is wrapped in the prefix from CreateTempTableConversion and the suffix from
        ' CreateTempTableOnCommitPreserveRows; the widths bound what the inserts can store, e.g.
        ' 95 for each concatenated name.
        lTrans_key = gcODBC.CreateTempTableConversion(lTempTbls, Nothing)
        lTrans_key = lTrans_key & " (practice_name varchar(100)"
        lTrans_key = lTrans_key & ", payer_name varchar(60)"
        lTrans_key = lTrans_key & ", receiver_name varchar(95)"
        lTrans_key = lTrans_key & ", rec_id_code varchar(30)"
        lTrans_key = lTrans_key & ", subscriber_name varchar(95)"
        lTrans_key = lTrans_key & ", dependent_name varchar(95)"
        lTrans_key = lTrans_key & ", person_nbr varchar(50)"
        lTrans_key = lTrans_key & ", patient_relationship varchar(40)"
        lTrans_key = lTrans_key & ", status char(25)"
        lTrans_key = lTrans_key & ", resp_status char(25)"
        lTrans_key = lTrans_key & ", error_desc char(254)"
        lTrans_key = lTrans_key & ", error_loc char(100)"
        lTrans_key = lTrans_key & ")"
        lTrans_key = lTrans_key & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = lTrans_key

        oSBMsg.Clear.Append("   Section :- Prepare SQL Query for gacTransTS(2).Sql ")
        ' sBatchNameLiteral doubles each quote so the name can sit inside a SQL string literal
        ' (a'b becomes a''b); the raw name is kept for use as a table name.
        sBatchCriticalValueName = TempTableName()
        sBatchNameLiteral = Replace(sBatchCriticalValueName, "'", "''")
        lTrans_key = "INSERT into " & lTempTbls & " ("
        lTrans_key = lTrans_key & lActColName
        lTrans_key = lTrans_key & ") "
        lTrans_key = lTrans_key & "SELECT "
        lTrans_key = lTrans_key & lColTableName
        ' Left outer joins keep a transaction even when its practice, payer or code row is
        ' missing; the looked-up column is then null. Only transactions listed under this batch
        ' name in elig_ref_submit_xref are taken.
        lTrans_key = lTrans_key & "FROM elig_ref_transactions ert left outer join practice p on p.practice_id = ert.practice_id left outer join payer_mstr pm on pm.payer_id = ert.payer_id left outer join code_tables ct1 ON ert.status = ct1.code and ct1.code_type = 'elig_ref_status' left outer join code_tables ct2 ON ert.resp_status = ct2.code and ct2.code_type = 'elig_ref_status' left outer join code_tables ct3 ON ert.patient_relationship = ct3.code and ct3.code_type = 'relation' where ert.trans_id in (select submit_id from elig_ref_submit_xref where temp_db_name = '" & sBatchNameLiteral & "')"
        ' The practice filter is added only for a non-empty id, with its quotes doubled the same
        ' way.
        If Not String.IsNullOrEmpty(sJobPracticeId) Then
            lTrans_key = lTrans_key & " and ert.practice_id = '" & Replace(sJobPracticeId, "'", "''") & "'"
        End If

        gacTransTS(2).Sql = lTrans_key

        oSBMsg.Clear.Append("   Section :- Prepare SQL Query for gacTransTS(3).Sql ")
        lTrans_key = "INSERT into " & lTempTbls & " ("
        lTrans_key = lTrans_key & lActColName
        lTrans_key = lTrans_key & ") "
        lTrans_key = lTrans_key & "SELECT "
        lTrans_key = lTrans_key & lActColName
        ' Here the batch name is used unescaped as a table, so that table must expose the same
        ' twelve column names; with no batch name, slot 3 keeps no Sql.
        lTrans_key = lTrans_key & "FROM " & sBatchCriticalValueName
        If Not String.IsNullOrEmpty(sBatchCriticalValueName) Then
            gacTransTS(3).Sql = lTrans_key
        End If

        oSBMsg.Clear.Append("   Section :- Prepare SQL Query for gacTransTS(4).Sql ")
        ' If all three dependent parts are null, the concatenation gives '' + ', ' + '' + ' ' + ''
        ' = ',  ' (a comma and two spaces), which this WHERE matches exactly.
        lTrans_key = "UPDATE " & lTempTbls & " set dependent_name = 'N/A' where dependent_name = ',  ' "
        gacTransTS(4).Sql = lTrans_key

        oSBMsg.Clear.Append("   Section :- Prepare SQL Query for gacTransTS(5).Sql ")
        ' Slot 5 moves the batch's xref rows from S to P. Slots 6 to 8 set C on rows whose
        ' submit_id equals batch_id, whose nbr_sent is 0, or whose status is E.
        lTrans_key = "UPDATE elig_ref_submit_xref set submit_status = 'P', modified_by = " & gcMisc.User() & ", modify_timestamp = getdate() where temp_db_name = '" & sBatchNameLiteral & "' and submit_status = 'S'"
        gacTransTS(5).Sql = lTrans_key

        oSBMsg.Clear.Append("   Section :- Prepare SQL Query for gacTransTS(6).Sql ")
        lTrans_key = "UPDATE elig_ref_submit_xref set submit_status = 'C', modified_by = " & gcMisc.User() & ", modify_timestamp = getdate() where temp_db_name = '" & sBatchNameLiteral & "' and submit_id = batch_id"
        gacTransTS(6).Sql = lTrans_key

        oSBMsg.Clear.Append("   Section :- Prepare SQL Query for gacTransTS(7).Sql ")
        lTrans_key = "UPDATE elig_ref_submit_xref set submit_status = 'C', modified_by = " & gcMisc.User() & ", modify_timestamp = getdate() where temp_db_name = '" & sBatchNameLiteral & "' and nbr_sent = 0"
        gacTransTS(7).Sql = lTrans_key

        oSBMsg.Clear.Append("   Section :- Prepare SQL Query for gacTransTS(8).Sql ")
        lTrans_key = "UPDATE elig_ref_submit_xref set submit_status = 'C', modified_by = " & gcMisc.User() & ", modify_timestamp = getdate() where temp_db_name = '" & sBatchNameLiteral & "' and submit_status = 'E'"
        gacTransTS(8).Sql = lTrans_key

        ' The report reads back the filled temp table, sorted by the status column.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table = lTempTbls
            .Columns = lActColName
            .OrderBy = "ORDER BY status"
        End With

        oSBMsg.Clear.Append("   Section :- Form Report columns ")
        gacColumns = Nothing
        ' The twelve columns match the twelve fields, and lCtr walks them in the same order as
        ' lActColName.
        ReDim gacColumns(12)

        For lCtr = 1 To UBound(gacColumns)
            gacColumns(lCtr) = New MITAREXReportColumns
            gacColumns(lCtr).FilterType = 6
        Next lCtr

        lCtr = 1

        '3 Practice
        With gacColumns(lCtr)
            .ColumnName = "Prac Name"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterColumn = "practice_name"
            .SortOrder = 1
            ' Practice is the first sort key and the grouping column; Status at SortOrder 2 is the
            ' second key.
            .ColumnGroupBy = True
            .EmptyText = "No Practice Assigned"

            .ColumnAlias = 1
        End With

        lCtr = lCtr + 1
        With gacColumns(lCtr)
            .ColumnName = "Payer Name"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterColumn = "payer_name"
            .EmptyText = "Payer Not Found"

            .ColumnAlias = 579
        End With

        '3 Provider Name
        lCtr = lCtr + 1
        With gacColumns(lCtr)
            .ColumnName = "Provider Name"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterColumn = "receiver_name"
            .EmptyText = "Not Reported"

            .ColumnAlias = 999
        End With

        '4 Provider Number
        lCtr = lCtr + 1
        With gacColumns(lCtr)
            .ColumnName = "Provider Number"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "rec_id_code"
            .EmptyText = "Not Reported"

            .ColumnAlias = 249
        End With

        '1 Insured Name
        lCtr = lCtr + 1
        With gacColumns(lCtr)
            .ColumnName = "Insured Name"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterColumn = "subscriber_name"
            .EmptyText = "Not Reported"

            .ColumnAlias = 98
        End With

        '4 Dependent Name
        lCtr = lCtr + 1
        With gacColumns(lCtr)
            .ColumnName = "Dependent Name"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterColumn = "dependent_name"
            .EmptyText = "No Message Returned"

            .ColumnAlias = 825
        End With

        '4 Trace ID
        lCtr = lCtr + 1
        With gacColumns(lCtr)
            .ColumnName = "Trace ID"
            .ColumnWidth = 93
            .ColumnAlign = 2
            ' Trace ID shows person_nbr, and unlike the other columns it sets no EmptyText.
            .FilterColumn = "person_nbr"

            .ColumnAlias = 587
        End With

        '8 Relation
        lCtr = lCtr + 1
        With gacColumns(lCtr)
            .ColumnName = "Relation"
            .ColumnWidth = 53
            .ColumnAlign = 0
            .FilterColumn = "patient_relationship"
            .EmptyText = "Not Reported"

            .ColumnAlias = 591
        End With

        lCtr = lCtr + 1
        With gacColumns(lCtr)
            .ColumnName = "Status"
            .ColumnWidth = 73
            .ColumnAlign = 0
            .FilterColumn = "status"
            .SortOrder = 2
            .EmptyText = "Not Reported"

            .ColumnAlias = 2176
        End With

        lCtr = lCtr + 1
        With gacColumns(lCtr)
            .ColumnName = "Resp Status"
            .ColumnWidth = 80
            .ColumnAlign = 0
            .FilterColumn = "resp_status"
            .EmptyText = "Not Reported"

            .ColumnAlias = 2177
        End With

        '5 Error Description
        lCtr = lCtr + 1
        With gacColumns(lCtr)
            .ColumnName = "Error Description"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "error_desc"
            .EmptyText = "Not Reported"

            .ColumnAlias = 570
        End With

        lCtr = lCtr + 1
        With gacColumns(lCtr)
            .ColumnName = "Error Location"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "error_loc"
            .EmptyText = "Not Reported"

            .ColumnAlias = 2178
        End With

' Both the normal end of setup and the error handler arrive here, so ReRaiseError runs after every
' call.
Exit_Sub:
        gcMisc.ReRaiseError()
        Exit Sub

Err_Renamed:
        ' The current section label is appended to the routine name so the message shows where
        ' setup stopped.
        gcMisc.MMErrorMsg(Err, "modEligBatchSubmit", "NGSetupEligibilityStatus" & oSBMsg.ToString)
        GoTo Exit_Sub

    End Sub
    ''' <summary>
    ''' TempTableName returns temp_db_name from the newest elig_ref_submit_xref row with status S or
    ''' E that was created by the current user for the current practice.
    ''' </summary>
    Private Function TempTableName() As String

        Dim llRetVal As Integer
        Dim laBatch(,) As String
        Dim lConst As New MITAREXTransType
        Dim llCount As Int64
        Dim liCount As Integer

        On Error GoTo Err_Renamed

        laBatch = Nothing

        With lConst
            .Init()
            .Trans = "select"
            .Table = "elig_ref_submit_xref"
            .Columns = "temp_db_name"
            ' The user and practice values have their quotes doubled before going into the WHERE
            ' literals.
            .Where = "where submit_status in ('S','E') and created_by = '" & Replace(gcMisc.User, "'", "''") & "' and practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "
            .OrderBy = "order by create_timestamp desc"
        End With
        ' DBLoadArray fills laBatch from lConst's query and puts the row count in llCount.
        llRetVal = gcODBC.DBLoadArray(lConst, laBatch, liCount, llCount, Nothing)

        If llCount > 0 Then
            ' laBatch(1,1) is the first column of the first row, which is the newest because of
            ' the descending order. Returning here skips Exit_Sub, so that cleanup and
            ' ReRaiseError run only on the no-row and error paths.
            Return laBatch(1, 1)
        End If

' With no matching row, control falls through without a Return, so the function yields Nothing and
' slot 3 gets no Sql.
Exit_Sub:

        lConst = Nothing
        laBatch = Nothing

        gcMisc.ReRaiseError()
        Exit Function

Err_Renamed:
        ' Errors here are logged under the "modReport" label rather than this module's name.
        gcMisc.MMErrorMsg(Err, "modReport", "TempTableName")
        GoTo Exit_Sub

    End Function

End Module
