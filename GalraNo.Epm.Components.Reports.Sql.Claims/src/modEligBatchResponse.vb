' Builds the SQL steps and the column layout for an eligibility batch response report and stores
' them in shared global arrays. It does not execute them. NGSetupEligibilityResponse fills
' gacTransTS slots 1 to 6 as an ordered chain of steps. The chain creates a temp table and inserts
' response transactions whose submit record has status 'R'. It then replaces blank dependent
' names, marks those submits 'C', and fills location from the encounter and then from the
' appointment. It also sets gcTrans to read the temp table ordered by status and fills gacColumns
' with display attributes. sbSQLInclude tracks the current section so the error handler can report
' where a failure happened.
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports System.Text

Module modEligBatchResponse

    ''' <summary>
    ''' When sJobPracticeId is non-empty, it is appended as written into both the insert and the
    ''' xref update. It must therefore already be in the form the SQL needs for a practice_id
    ''' comparison. When it is empty, all practices are included.
    ''' </summary>
    Sub NGSetupEligibilityResponse(Optional ByRef sJobPracticeId As String = "")

        Dim iIndex As Short
        Dim sTempColumns As String
        Dim sSql As String
        Dim sColumns As String
        Dim stempTableName As String
        Dim sWhere As String
        Dim sFilterType As String
        Dim sModule As String

        sSql = String.Empty
        sColumns = String.Empty
        stempTableName = String.Empty
        sWhere = String.Empty
        sFilterType = String.Empty
        sModule = String.Empty
        Dim sbSQLInclude As New StringBuilder(String.Empty)

        ' Any runtime error from here on jumps to ErrHandler, which reports the current section
        ' and then re-raises the error.
        On Error GoTo ErrHandler

        sbSQLInclude.Clear().Append("  Section :-   Initializing Temp Tables ")
        ' The global arrays here are used from index 1, so element 0 is left unset. Only one temp
        ' table is registered.
        ReDim gacTempTbls(1)
        For iIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(iIndex) = New BelraVo
        Next

        sbSQLInclude.Clear().Append("  Section :-   Get Temp Table Name ")
        ' This one generated name is reused by the create, the insert, every update and the final
        ' report select, so all steps work on the same table.
        stempTableName = gcReportMisc.GetRptTempTableName("FC")
        With gacTempTbls(1)
            .TempTblName = stempTableName
            .TempTblType = 1
            .TempTblAll = True
        End With

        sbSQLInclude.Clear().Append("  Section :-   Initialize transaction and filter types ")
        ' There is one slot per statement, and the slot number is the step order. Adding a step
        ' means growing both gacTransTS and gayFilterSQLType.
        ReDim gacTransTS(6)
        ReDim gayFilterSQLType(6)
        For iIndex = 1 To UBound(gacTransTS)
            gacTransTS(iIndex) = New MITAREXTransTSType
            gayFilterSQLType(iIndex) = 1
        Next

        sbSQLInclude.Clear().Append("  Section :-   Prepaing columns in SQL Query to be selected")
        ' Declare the columns

        sTempColumns = "p.practice_name, "
        sTempColumns = sTempColumns & "pm.payer_name, "
        ' Builds "last, first middle". isnull turns each missing part into '' so that one null
        ' does not make the whole concatenation null. For example, Smith, John and a null middle
        ' name give "Smith, John ".
        sTempColumns = sTempColumns & "isnull(ert.rec_lname,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(ert.rec_fname,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(ert.rec_mname,''),"
        sTempColumns = sTempColumns & "ert.rec_id_code, "
        sTempColumns = sTempColumns & "isnull(ert.subscriber_lname,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(ert.subscriber_fname,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(ert.subscriber_mname,''),"
        ' When all three dependent name parts are null, this yields ',  ' (a comma and two
        ' spaces). Step 3 later rewrites that exact value to 'N/A'.
        sTempColumns = sTempColumns & "isnull(ert.dependent_lname,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(ert.dependent_fname,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(ert.dependent_mname,''),"

        sTempColumns = sTempColumns & "ert.person_nbr, "
        ' The three code_tables joins feed patient_relationship (ct3), status (ct1) and
        ' resp_status (ct2) in that order. These expressions must stay aligned by position with
        ' sColumns.
        sTempColumns = sTempColumns & "ct3.description, "
        sTempColumns = sTempColumns & "ct1.description, "
        sTempColumns = sTempColumns & "ct2.description, "
        sTempColumns = sTempColumns & "ert.reject_reason, "
        sTempColumns = sTempColumns & "ert.followup_action, "
        sTempColumns = sTempColumns & "ert.error_desc, "
        sTempColumns = sTempColumns & "ert.error_loc, "
        sTempColumns = sTempColumns & "p_en.enc_id, "
        sTempColumns = sTempColumns & "appt.appt_id, "
        ' location_id starts as null and location_name as ''. Steps 5 and 6 fill them afterwards.
        sTempColumns = sTempColumns & "null, "
        sTempColumns = sTempColumns & "'' "

        ' Prepare the SQL
        sbSQLInclude.Clear().Append("  Section :-   Preparing columns in SQL Report")
        ' Prepare the SQL
        sColumns = "practice_name, "
        ' There are 18 names, matched by position to the select expressions above. The same list
        ' is also the column list of the final report select.
        sColumns = sColumns & "payer_name, "
        sColumns = sColumns & "receiver_name, "
        sColumns = sColumns & "rec_id_code,"
        sColumns = sColumns & "subscriber_name,"
        sColumns = sColumns & "dependent_name,"

        sColumns = sColumns & "person_nbr, "
        sColumns = sColumns & "patient_relationship, "
        sColumns = sColumns & "status, "
        sColumns = sColumns & "resp_status, "
        sColumns = sColumns & "reject_reason, "
        sColumns = sColumns & "followup_action, "
        sColumns = sColumns & "error_desc, "
        sColumns = sColumns & "error_loc, "
        sColumns = sColumns & "enc_id, "
        sColumns = sColumns & "appt_id, "
        sColumns = sColumns & "location_id, "
        sColumns = sColumns & "location_name "

        sbSQLInclude.Clear().Append("  Section :-   Preparing SQl for temp table creation")
        ' Prepare the SQL
        sSql = gcODBC.CreateTempTableConversion(stempTableName, Nothing)
        ' The column list sits between the two gcODBC helper calls that wrap the create statement.
        ' Widths here limit what the insert can store, such as 125 characters for each built name.
        sSql = sSql & " (practice_name varchar(40)"
        sSql = sSql & ", payer_name varchar(40)"
        sSql = sSql & ", receiver_name varchar(125)"
        sSql = sSql & ", rec_id_code varchar(50)"
        sSql = sSql & ", subscriber_name varchar(125)"
        sSql = sSql & ", dependent_name varchar(125)"
        sSql = sSql & ", person_nbr varchar(50)"
        sSql = sSql & ", patient_relationship varchar(200)"
        sSql = sSql & ", status char(200)"
        sSql = sSql & ", resp_status char(200)"
        sSql = sSql & ", reject_reason char(254)"
        sSql = sSql & ", followup_action char(254)"
        sSql = sSql & ", error_desc char(254)"
        sSql = sSql & ", error_loc char(50)"
        sSql = sSql & ", enc_id uniqueidentifier null"
        sSql = sSql & ", appt_id uniqueidentifier null"
        sSql = sSql & ", location_id uniqueidentifier null"
        sSql = sSql & ", location_name varchar(40)"
        sSql = sSql & ")"
        sSql = sSql & gcODBC.CreateTempTableOnCommitPreserveRows()

        gacTransTS(1).Sql = sSql

        sbSQLInclude.Clear().Append("  Section :-   Preparing SQl for temp table insertion")
        sSql = "INSERT into " & stempTableName & " ("
        sSql = sSql & sColumns
        sSql = sSql & ") "
        sSql = sSql & "SELECT " & sTempColumns
        ' Left outer joins keep every matching transaction even when its practice, payer, code,
        ' appointment or encounter row is missing. The looked-up columns are null in that case.
        ' Only transactions whose trans_id is a submit_id still in status 'R' are taken.
        sSql = sSql & "FROM elig_ref_transactions ert " &
                      "left outer join practice p on p.practice_id = ert.practice_id " &
                      "left outer join payer_mstr pm on pm.payer_id = ert.payer_id " &
                      "left outer join code_tables ct1 ON ert.status = ct1.code and ct1.code_type = 'elig_ref_status' " &
                      "left outer join code_tables ct2 ON ert.resp_status = ct2.code and ct2.code_type = 'elig_ref_status' " &
                      "left outer join code_tables ct3 ON ert.patient_relationship = ct3.code and ct3.code_type = 'relation' " &
                      "left outer join appointments appt ON ert.appt_id=appt.appt_id " &
                      "left outer join patient_encounter p_en on ert.enc_id = p_en.enc_id " &
                      "where ert.trans_id in (select submit_id from elig_ref_submit_xref where submit_status = 'R')"
        If (String.IsNullOrEmpty(sJobPracticeId) = False) Then
            ' This narrows the insert to one practice. Step 4 applies the same filter, so only
            ' submits that were copied get marked.
            sSql = sSql & " and ert.practice_id = " & sJobPracticeId
        End If

        gacTransTS(2).Sql = sSql
        sbSQLInclude.Clear().Append("  Section :-   Preparing SQL to update depenedent_name in temp table ")
        ' This catches only the all-null case from the dependent name expression. A partly filled
        ' name such as ', Ann ' is kept.
        sSql = "UPDATE " & stempTableName & " set dependent_name = 'N/A' where dependent_name = ',  ' "
        gacTransTS(3).Sql = sSql
        sbSQLInclude.Clear().Append("  Section :-   Preparing SQL to upadet xref table ")
        ' This must run after the insert in step 2, because that insert selects transactions by
        ' submit_status 'R'. Run before it, the insert would find no rows. This update applies the
        ' same practice filter as the insert.
        sSql = "UPDATE elig_ref_submit_xref set submit_status = 'C' where submit_status = 'R'"
        If (String.IsNullOrEmpty(sJobPracticeId) = False) Then
            sSql = sSql & " and submit_id in (select trans_id from elig_ref_transactions where practice_id = " & sJobPracticeId & ")"
        End If
        gacTransTS(4).Sql = sSql

        ' Step 5 takes location from the row's encounter. Rows with no enc_id or no matching
        ' encounter keep their initial location values.
        sSql = "UPDATE " & stempTableName & " SET location_name = lm.location_name, location_id= lm.location_id FROM location_mstr lm, patient_encounter pe WHERE " & stempTableName & ".enc_id = pe.enc_id and pe.location_id=lm.location_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(5).Sql = sSql

        ' Step 6 runs after step 5. Where a row has an appointment with a matching location, the
        ' appointment's location overwrites the one set from the encounter.
        sSql = "UPDATE " & stempTableName & " SET location_name = lm.location_name, location_id= lm.location_id FROM location_mstr lm, appointments ap WHERE " & stempTableName & ".appt_id = ap.appt_id and ap.location_id=lm.location_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(6).Sql = sSql

        sbSQLInclude.Clear().Append("  Section :-   Preparing SQL(select from tempTable) for Report ")
        ' prepare the select from temp table
        gcTrans = New MITAREXTransType
        ' The report reads the finished temp table with the same column list used for the insert,
        ' sorted by status.
        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table = stempTableName
            .Columns = sColumns
            .OrderBy = "ORDER BY status"
        End With

        ' There are 15 display columns, set at indexes 1 to 15. enc_id, appt_id and location_id
        ' are in the temp table but have no display column. Adding one needs a larger array.
        ReDim gacColumns(15)

        sbSQLInclude.Clear().Append("  Section :-   Initializing Report Columns")
        ' Preset them
        For iIndex = 1 To UBound(gacColumns)
            gacColumns(iIndex) = New MITAREXReportColumns
            ' Every column starts with FilterType 6, and the blocks below change only the
            ' attributes they set.
            gacColumns(iIndex).FilterType = 6
        Next

        sbSQLInclude.Clear().Append("  Section :-   Preparing Report Columns")
        ' Set the column attributes
        iIndex = 1
        ' Practice name is the only column marked as a group-by with SortOrder 1. Rows without a
        ' practice show "No Practice Assigned".
        With gacColumns(iIndex)
            .ColumnName = "Prac Name"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnGroupBy = True
            .EmptyText = "No Practice Assigned"

            .ColumnAlias = 1
        End With

        iIndex = iIndex + 1
        ' Each block below increments iIndex before configuring, so the block order is the display
        ' order.
        With gacColumns(iIndex)
            .ColumnName = "Payer Name"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterColumn = "payer_name"
            .EmptyText = "Visit Not Found"
            .ColumnAlias = 579
        End With

        iIndex = iIndex + 1
        With gacColumns(iIndex)
            .ColumnName = "Provider Name"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterColumn = "receiver_name"
            .EmptyText = "Not Reported"
            .ColumnAlias = 999
        End With

        iIndex = iIndex + 1
        With gacColumns(iIndex)
            .ColumnName = "Provider Number"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "rec_id_code"
            .EmptyText = "Not Reported"
            .ColumnAlias = 249
        End With

        iIndex = iIndex + 1
        With gacColumns(iIndex)
            .ColumnName = "Insured Name"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterColumn = "subscriber_name"
            .EmptyText = "Not Reported"
            .ColumnAlias = 98
        End With

        iIndex = iIndex + 1
        With gacColumns(iIndex)
            .ColumnName = "Dependent Name"
            .ColumnWidth = 106
            .ColumnAlign = 0
            .FilterColumn = "dependent_name"
            .EmptyText = "No Message Returned"
            .ColumnAlias = 825
        End With

        iIndex = iIndex + 1
        ' This is the only column that uses alignment 2 and sets no EmptyText.
        With gacColumns(iIndex)
            .ColumnName = "Member ID Nbr"
            .ColumnWidth = 93
            .ColumnAlign = 2
            .FilterColumn = "person_nbr"

            .ColumnAlias = 587
        End With

        iIndex = iIndex + 1
        With gacColumns(iIndex)
            .ColumnName = "Relation"
            .ColumnWidth = 53
            .ColumnAlign = 0
            .FilterColumn = "patient_relationship"
            .EmptyText = "Not Reported"
            .ColumnAlias = 591
        End With

        iIndex = iIndex + 1
        With gacColumns(iIndex)
            .ColumnName = "Status"
            .ColumnWidth = 73
            .ColumnAlign = 0
            .FilterColumn = "status"
            .EmptyText = "Not Reported"
            .ColumnAlias = 2176
        End With

        iIndex = iIndex + 1
        With gacColumns(iIndex)
            .ColumnName = "Resp Status"
            .ColumnWidth = 80
            .ColumnAlign = 0
            .FilterColumn = "resp_status"
            .EmptyText = "Not Reported"
            .ColumnAlias = 2177
        End With

        iIndex = iIndex + 1
        With gacColumns(iIndex)
            .ColumnName = "Reject Reason"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "reject_reason"
            .EmptyText = "Not Reported"
            .ColumnAlias = 2198
        End With

        iIndex = iIndex + 1
        With gacColumns(iIndex)
            .ColumnName = "Followup Action"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "followup_action"
            .EmptyText = "Not Reported"
            .ColumnAlias = 2199
        End With

        iIndex = iIndex + 1
        With gacColumns(iIndex)
            .ColumnName = "Error Description"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "error_desc"
            .EmptyText = "Not Reported"
            .ColumnAlias = 570
        End With

        iIndex = iIndex + 1
        With gacColumns(iIndex)
            .ColumnName = "Error Location"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "error_loc"
            .EmptyText = "Not Reported"
            .ColumnAlias = 2178
        End With

        iIndex = iIndex + 1
        ' This is the last configured column, at index 15. It reads location_name, which steps 5
        ' and 6 fill.
        With gacColumns(iIndex)
            .ColumnName = "Location Name"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "location_name"
            .EmptyText = "Not Reported"
            .ColumnAlias = 1531
        End With
        ' iIndex ends at 16 here and is not read again.
        iIndex = iIndex + 1

        ' Leaving here keeps a successful run from falling into ErrHandler.
        Exit Sub
ErrHandler:
        ' The section label is appended to the procedure name, so the message shows which stage
        ' was being prepared when the error occurred.
        gcMisc.MMErrorMsg(Err, "modEligBatchResponse", "NGSetupEligibilityResponse" & sbSQLInclude.ToString())
        gcMisc.ReRaiseError()
    End Sub

End Module
