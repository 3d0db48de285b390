' Builds, but does not run, the plan for an eligibility and referral transactions report. It names
' one temp table, queues eleven SQL statements in gacTransTS, sets the final select in gcTrans and
' describes nine display columns in gacColumns. The statements depend on index order.
' gacTransTS(1) creates the temp table and (2) copies each trans_id from the caller's table.
' Entries (3) to (9) fill columns by joining elig_ref_transactions with lookup tables, and (10)
' and (11) adjust values already filled. All results go into shared module-level globals that each
' call replaces.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc


Module modEligRefProc

    ''' <summary>
    ''' sTempTable must name an existing table with a trans_id column; it is only read here, to seed
    ''' the rows.
    ''' </summary>
    Public Sub NGSetupEligRefProcess(ByRef sTempTable As String)

        Dim sSql As String
        Dim iIndex As Short
        Dim sFATmpTbl As String

        'temp engine table
        gacTempTbls = Nothing
        ' These arrays are used from index 1; slot 0 exists but stays Nothing because every loop
        ' starts at 1.
        ReDim gacTempTbls(1)

        For iIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(iIndex) = New BelraVo
        Next

        ' The same "FA" table name is reused in every statement below and in gcTrans, so all steps
        ' address one table.
        sFATmpTbl = gcReportMisc.GetRptTempTableName("FA")
        With gacTempTbls(1)
            .TempTblName = sFATmpTbl
            .TempTblType = 1
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ' Eleven slots, one per SQL step; gayFilterSQLType is sized to match and every entry is
        ' set to 1.
        ReDim gacTransTS(11)
        ReDim gayFilterSQLType(11)
        For iIndex = 1 To UBound(gacTransTS)
            gacTransTS(iIndex) = New MITAREXTransTSType
            gayFilterSQLType(iIndex) = 1
        Next

        ' gacTransTS(1) creates trans_id plus one nullable column per value filled later. The
        ' create prefix and the on-commit suffix come from gcODBC rather than being written here.
        sSql = gcODBC.CreateTempTableConversion(sFATmpTbl, Nothing) & " " _
        & "(trans_id uniqueidentifier not null," _
        & "pat_lastname varchar(60) null, " _
        & "pat_firstname varchar(60) null, " _
        & "pat_midname char(25) null, " _
        & "mcs_inquiry varchar(30) null, " _
        & "mcs_status varchar(30) null, " _
        & "pcp_lastname varchar(25) null, " _
        & "pcp_firstname varchar(25) null, " _
        & "pcp_midname varchar(25) null, " _
        & "scp_name char(80) null, " _
        & "payer_name varchar(40) null, " _
        & "sentdate datetime null, " _
        & "processdate datetime null, " _
        & "override_name varchar(30) null)" _
        & gcODBC.CreateTempTableOnCommitPreserveRows()

        gacTransTS(1).Sql = sSql

        '3. insert all patients into fa temp table from Eligibility temp table
        sSql = "INSERT into " & sFATmpTbl & " (trans_id) "
        sSql = sSql & "SELECT trans_id "
        sSql = sSql & "FROM " & sTempTable & " "
        ' gacTransTS(2) seeds one row per trans_id in sTempTable with every other column NULL.
        ' Later steps only UPDATE, so no transaction outside the caller's table can appear.
        gacTransTS(2).Sql = sSql

        '4 patient name
        sSql = "UPDATE " & sFATmpTbl & _
               " SET pat_firstname = per.first_name~" & _
               " pat_midname = per.middle_name~" & _
               " pat_lastname = per.last_name " & _
               " FROM person per, " & _
               "elig_ref_transactions et, " & _
               sFATmpTbl & _
               " WHERE " & sFATmpTbl & _
               ".trans_id = et.trans_id" & _
               " and et.person_id = per.person_id " & _
               " and et.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"

        ' SET assignments are separated by "~" instead of commas, and that marker is passed here;
        ' the converted text is what gets stored. Doubling single quotes keeps PracticeID inside
        ' its literal, so A'B becomes 'A''B'.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        ' Patients not found in person, or transactions from another practice, keep NULL name
        ' columns.
        gacTransTS(3).Sql = sSql

        '5 pcp name
        sSql = "UPDATE " & sFATmpTbl & _
               " SET pcp_firstname = pm.first_name~" & _
               " pcp_midname = pm.middle_name~" & _
               " pcp_lastname = pm.last_name " & _
               " FROM provider_mstr pm, " & _
               "elig_ref_transactions et, " & _
               sFATmpTbl & _
               " WHERE " & sFATmpTbl & _
               ".trans_id = et.trans_id" & _
               " and et.provider_id = pm.provider_id " & _
               " and et.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"

        ' Same pattern as the patient name, joined through provider_id; an unmatched provider
        ' leaves the pcp columns NULL.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(4).Sql = sSql

        '6 scp name
        sSql = "UPDATE " & sFATmpTbl & _
               " SET scp_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & _
                   gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & _
                   gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " & _
               "FROM provider_mstr pm, " & _
               "elig_ref_transactions et, " & _
               sFATmpTbl & _
               " WHERE " & sFATmpTbl & _
               ".trans_id = et.trans_id" & _
               " and et.phys_receiving_referral_id = pm.provider_id " & _
               " and et.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
        ' isnull turns each missing part into '' so that one NULL part does not blank the whole
        ' name. For example, last Smith, first Ann and middle NULL gives 'Smith, Ann ' with a
        ' trailing space. The concatenation operator comes from GetDBConcat.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(5).Sql = sSql

        '7 payer name
        sSql = "UPDATE " & sFATmpTbl & _
               " SET payer_name = pm.payer_name" & _
               " FROM payer_mstr pm, " & _
               "elig_ref_transactions et, " & _
               sFATmpTbl & _
               " WHERE " & sFATmpTbl & _
               ".trans_id = et.trans_id" & _
               " and et.payer_id = pm.payer_id " & _
               " and et.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
        ' payer_id joins payer_mstr; an unmatched payer leaves payer_name NULL.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(6).Sql = sSql

        '8 mcs type

        sSql = "UPDATE " & sFATmpTbl & _
               " SET mcs_inquiry = ct.description" & _
               " FROM code_tables ct, " & _
               "elig_ref_transactions et, " & _
               sFATmpTbl & _
               " WHERE " & sFATmpTbl & _
               ".trans_id  = et.trans_id" & _
               " and et.inquiry_type = ct.code" & _
               " and ct.code_type = 'elig_ref_inq_type'"

        ' Inquiry codes become descriptions through code_tables rows of type elig_ref_inq_type;
        ' unlike the name steps, there is no practice_id condition.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(7).Sql = sSql

        '9 mcs status
        sSql = "UPDATE " & sFATmpTbl & _
               " SET mcs_status = ct.description" & _
               " FROM code_tables ct, " & _
               "elig_ref_transactions et, " & _
               sFATmpTbl & _
               " WHERE " & sFATmpTbl & _
               ".trans_id  = et.trans_id" & _
               " and et.status = ct.code" & _
               " and ct.code_type = 'elig_ref_status'"

        ' gacTransTS(11) matches the description text written here, so this step must run before
        ' it.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(8).Sql = sSql

        '10 sentdate, processdate and override name
        sSql = "UPDATE " & sFATmpTbl & _
               " SET sentdate = et.create_timestamp~" & _
               " processdate = et.modify_timestamp~" & _
               " override_name = et.override_prov_name" & _
               " FROM elig_ref_transactions et, " & _
               sFATmpTbl & _
               " WHERE " & sFATmpTbl & _
               ".trans_id  = et.trans_id "
        ' override_name is filled here but not selected by gcTrans; gacTransTS(10) is its only
        ' reader.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(9).Sql = sSql
        ' This must follow gacTransTS(5) and (9). Wherever override_name is neither blank nor
        ' NULL, it replaces the built specialty name, so a non-empty override wins.
        gacTransTS(10).Sql = "UPDATE " & sFATmpTbl & _
               " SET " & "scp_name = override_name " & _
               " WHERE " & gcODBC.GetDBIsNotBlankOrNull(sFATmpTbl & ".override_name") & " "
        ' Pending transactions lose the processed date copied from modify_timestamp, so the report
        ' shows none for them.
        gacTransTS(11).Sql = "UPDATE " & sFATmpTbl & _
                             " SET processdate = NULL " & _
                             " WHERE " & sFATmpTbl & ".mcs_status = 'Pending'"

        ' The final query selects the display columns plus trans_id, sorted by patient last name.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sFATmpTbl
            .Columns = "pat_firstname, pat_midname, pat_lastname, mcs_inquiry, mcs_status, payer_name, pcp_firstname, pcp_midname, pcp_lastname, scp_name, sentdate, processdate, trans_id "
            .OrderBy = "order by pat_lastname"
        End With

        'temp engine cols
        Dim Index As Short
        gacColumns = Nothing
        ' There are nine columns, each starting with FilterType 6; the two date columns change
        ' this to 9.
        ReDim gacColumns(9)
        For Index = 1 To UBound(gacColumns)
            gacColumns(Index) = New MITAREXReportColumns
            With gacColumns(Index)

                'the default all filters
                .FilterType = 6
            End With
        Next Index

        With gacColumns(1) 'pat name
            .ColumnName = "Pat Name"
            .ColumnWidth = 93
            ' FilterColumn lists the last name first, while SQLColumn keeps the selected order of
            ' first, middle, last.
            .FilterColumn = "pat_lastname, pat_firstname, pat_midname"
            .SQLColumn = "pat_firstname, pat_midname, pat_lastname"
            ' SQLStatement values line up with the gacTransTS index that fills the column, here
            ' the patient-name update.
            .SQLStatement = "3"
            .FormatCol = VB6.TextAlignConstants.cgTextAlignleft
            .ColumnAlias = 94
            ' Only this column sets SortOrder; gcTrans also orders by pat_lastname.
            .SortOrder = 1
        End With

        With gacColumns(2) 'eligibility type
            .ColumnName = "Type"
            .ColumnWidth = 73
            .FilterColumn = "mcs_inquiry"
            .ColumnAlias = 590
            .SQLStatement = "7"
        End With

        With gacColumns(3) 'eligibility status
            .ColumnName = "Status"
            .ColumnWidth = 73
            .FilterColumn = "mcs_status"
            .ColumnAlias = 591
            .SQLStatement = "8"
        End With

        With gacColumns(4) 'payer name
            .ColumnName = "Payer Name"
            .ColumnWidth = 106
            .FilterColumn = "payer_name"
            ' No SQLStatement is set here, though gacTransTS(6) fills payer_name.
            .ColumnAlias = 579
        End With

        With gacColumns(5) 'Prim Care Phys
            .ColumnName = "Prim Care Phys"
            .ColumnWidth = 106
            .FilterColumn = "pcp_lastname, pcp_firstname, pcp_midname"
            .SQLColumn = "pcp_firstname, pcp_midname, pcp_lastname"
            .SQLStatement = "4"
            .FormatCol = VB6.TextAlignConstants.cgTextAlignleft
            .ColumnAlias = 592
        End With

        With gacColumns(6) 'Specialty Care Phys
            .ColumnName = "Specialty Care Phys"
            .ColumnWidth = 106
            .FilterColumn = "scp_name"
            ' Two entries write scp_name: gacTransTS(5) builds it and gacTransTS(10) may overwrite
            ' it with the override.
            .SQLStatement = "5,10"
            .ColumnAlias = 593
        End With

        With gacColumns(7) 'sent date
            .ColumnName = "Submit Date"
            .ColumnWidth = 93
            .FilterColumn = "sentdate"
            .ColumnAlias = 594
            .FormatCol = VB6.TextAlignConstants.cgTextAlignRightDateTime
            ' Date columns switch to FilterType 9 and right-aligned date-time formatting.
            .FilterType = 9
        End With

        With gacColumns(8) 'Processed date
            .ColumnName = "Processed Date"
            .ColumnWidth = 93
            .FilterColumn = "processdate"
            .ColumnAlias = 595
            .FilterType = 9
            .FormatCol = VB6.TextAlignConstants.cgTextAlignRightDateTime
        End With

        With gacColumns(9) 'trans id
            .ColumnName = Nothing
            ' trans_id has no caption and width -1, and it is the only column marked as
            ' DrillColumn.
            .ColumnWidth = -1
            .FilterColumn = "trans_id"
            .DrillColumn = True
            .ColumnAlias = 436
        End With

    End Sub



End Module
