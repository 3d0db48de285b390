' Builds, without running anything, the definition of an encounter data-integrity report, stored
' in shared module-level arrays. gacTransTS gets an ordered list of SQL statements. They create
' the FA and RE temp tables, then run three passes (COB 1, 2 and 3). Each pass loads candidate
' encounters into RE, stages their accepted claims in RM with a 99999.99 placeholder payment,
' overwrites the placeholder from transactions, and removes RE encounters that still carry a
' placeholder. Surviving RE rows become FA error rows, which gcTrans selects and gacColumns lays
' out. The SQL branches on gcODBC.DBMS for lock hints, indexing and UPDATE...FROM syntax.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc

Module modDataIntegNonHist

    '*********************************************************************************
    '
    '   Functions in this file:
    '   -----------------------
    '      NGSetupDataIntegrityNonHistoryStatus
    '
    '**********************************************************************************
    Public Sub NGSetupDataIntegrityNonHistoryStatus()
        ' lTable is both the loop counter for filling the arrays and the running slot index into
        ' gacTransTS; it is set back to 1 before the first statement is stored.
        Dim lTable As Short
        Dim lFATempTable As String
        Dim lPRTempTable As String
        Dim lRETempTable As String
        Dim lRMTempTable As String
        Dim lSql As String

        ' Every loop here starts at 1, so slot 0 of each array stays unused and ReDim(4) gives
        ' exactly the four descriptors filled below.
        gacTempTbls = Nothing
        ReDim gacTempTbls(4)
        For lTable = 1 To UBound(gacTempTbls)
            gacTempTbls(lTable) = New TempTables.BelraVo
        Next lTable
        ' All SQL below uses these generated names rather than literal table names. PR is only
        ' joined to, never written, by the statements here, so an empty PR makes every RE load
        ' return no rows.
        lFATempTable = gcReportMisc.GetRptTempTableName("FA")
        lPRTempTable = gcReportMisc.GetRptTempTableName("PR")
        lRETempTable = gcReportMisc.GetRptTempTableName("RE")
        lRMTempTable = gcReportMisc.GetRptTempTableName("RM")
        With gacTempTbls(1)
            .TempTblName = lFATempTable
            .TempTblType = 1
            .TempTblAll = True
        End With
        With gacTempTbls(2)
            .TempTblName = lPRTempTable
            .TempTblType = 6
            .TempTblAll = False
        End With
        With gacTempTbls(3)
            .TempTblName = lRETempTable
            .TempTblType = 1
            .TempTblAll = True
        End With
        With gacTempTbls(4)
            .TempTblName = lRMTempTable
            .TempTblType = 1
            .TempTblAll = True
        End With
        '
        ' Load the trans array with the standard information.
        '
        gacTransTS = Nothing
        ' Twenty slots match the twenty statements stored below at indices 1 to 20. Adding a
        ' statement means enlarging this ReDim, or the assignment past index 20 throws
        ' IndexOutOfRangeException. Every statement's filter SQL type is set to 1.
        ReDim gacTransTS(20)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(20)
        For lTable = 1 To UBound(gacTransTS)
            gacTransTS(lTable) = New Odbc.MITAREXTransTSType
            gayFilterSQLType(lTable) = 1
        Next lTable
        '
        ' Get the current fault codes.
        '
        lTable = 1
        ' FA is the result table the report reads. practice_name is nullable because it is filled
        ' by a later UPDATE, not by the insert.
        lSql = gcODBC.CreateTempTableConversion(lFATempTable, Nothing) & " (" & "practice_id" & " char(4) " & "NOT NULL" & ", " & "source_id" & " uniqueidentifier " & "NOT NULL" & ", " & "error_description" & " varchar(" & CStr(200) & ") " & "NULL" & ", " & "table_name" & " varchar(" & CStr(25) & ") " & "NULL" & ", " & "practice_name" & " varchar(" & CStr(40) & ") " & "null" & ")" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        ' Oracle gets no index, so slot 2 holds Nothing. The slot is still used up, so every later
        ' statement keeps the same index on every DBMS.
        If gcODBC.DBMS = DBMSList.Oracle Then
            lSql = Nothing
        Else
            lSql = "CREATE INDEX  " & "XIE" & lFATempTable & "  ON " & lFATempTable & "(" & "practice_id" & ")"
        End If
        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        '   Create the Encounter temp table
        lSql = gcODBC.CreateTempTableConversion(lRETempTable, Nothing) & " (" & "practice_id" & " char(4) " & "NOT NULL" & ", " & "enc_id" & " uniqueidentifier " & "NOT NULL" & ", " & "enc_nbr" & " numeric(" & "12" & ", " & "0" & ") " & "NOT NULL" & ")" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        ' Get the Rebill encounter records
        lSql = "INSERT INTO " & lRETempTable & " (" & "practice_id" & ", " & "enc_id" & ", " & "enc_nbr" & ")" & "SELECT DISTINCT pe.practice_id , pe.enc_id, pe.enc_nbr "
        ' (nolock) is a SQL Server table hint for reading without shared locks, so it is added
        ' only there; the other branch lists the same tables without hints.
        If (gcODBC.DBMS = DBMSList.SQLSvr) Then
            lSql = lSql & "FROM patient_encounter pe (nolock), " _
                        & "charges c (nolock), " & lPRTempTable & " pr "
        Else
            lSql = lSql & "FROM patient_encounter pe, " _
                        & "charges c, " & lPRTempTable & " pr "
        End If
        ' An encounter qualifies when it belongs to a practice in PR and has status 'B'. It also
        ' needs at least one charge with status 'U', a positive amount, the COB 1 claim indicator
        ' set (null counts as 'N') and a positive COB 1 amount (null counts as 0). DISTINCT keeps
        ' one row per encounter even when several charges match.
        lSql = lSql & "WHERE pe.practice_id = pr.practice_id and " _
                    & "pe.practice_id = c.practice_id and " _
                    & "pe.enc_id = c.source_id and " _
                    & "pe.enc_status = 'B' and " _
                    & "c.source_type = 'V' and " _
                    & "isnull(c.proc_claim_cob1_ind,'N') = 'Y' and " _
                    & "isnull(c.cob1_amt,0) > 0 AND " _
                    & "pe.cob1_payer_id is not null AND " _
                    & "c.status = 'U' AND " _
                    & "c.amt > 0"

        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        ' RM is created once and reused by all three passes. Its payment column holds the
        ' placeholder until a matching transaction overwrites it.
        lSql = gcODBC.CreateTempTableConversion(lRMTempTable, Nothing) _
             & " (practice_id char(4) not null, enc_id uniqueidentifier null, insured_person_id uniqueidentifier null, payer_id uniqueidentifier null, payment numeric(19,2) null)" _
             & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        ' Each RE encounter gets one RM row per COB 1 encounter_payer whose claim has a request
        ' with status 'A', with payment set to 99999.99. RE is not cleared between passes, so
        ' later passes also join encounters that survived earlier ones.
        lSql = "INSERT INTO " & lRMTempTable & " SELECT pe.practice_id, pe.enc_id, ep.insured_person_id, ep.payer_id, 99999.99 "
        If gcODBC.DBMS = DBMSList.SQLSvr Then
            lSql = lSql & "FROM " & lRETempTable & " pe, encounter_payer ep (nolock), claims c (nolock), claim_requests cr (nolock) "
        Else
            lSql = lSql & "FROM " & lRETempTable & " pe, encounter_payer ep, claims c, claim_requests cr "
        End If
        lSql = lSql & "WHERE pe.practice_id = ep.practice_id and pe.enc_id = ep.enc_id AND ep.practice_id = c.practice_id and ep.enc_id = c.enc_id and ep.person_payer_id = c.person_payer_id and c.claim_id = cr.claim_id and cr.status = 'A' and ep.COB = 1"
        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        ' A row takes a transaction amount when practice, encounter (source_type 'V'), insured
        ' person and payer all match and the type is 'C' or 'A'. Any match replaces the 99999.99
        ' marker unless that transaction amount is itself 99999.99.
        lSql = "UPDATE " & lRMTempTable _
             & " SET payment = t.tran_amt " _
             & "FROM transactions t " _
             & "WHERE " & lRMTempTable & ".practice_id = t.practice_id AND " _
             & lRMTempTable & ".enc_id = t.source_id and t.source_type = 'V' and (t.type = 'C' or t.type = 'A') and " _
             & lRMTempTable & ".insured_person_id = t.insured_person_id and " _
             & lRMTempTable & ".payer_id = t.payer_id"
        ' UPDATE...FROM is SQL Server syntax; this call passes the text through gcODBC's Oracle
        ' conversion with "~" before it is stored.
        lSql = gcODBC.OracleUpdateStatementConversion(lSql, "~")
        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        ' Remove any from this temp table.  Must check for actual payment before doing the insert
        lSql = "DELETE " & lRETempTable & " WHERE EXISTS(SELECT * FROM " & lRMTempTable & " WHERE " & lRMTempTable & ".practice_id = " & lRETempTable & ".practice_id AND " & lRMTempTable & ".enc_id = " & lRETempTable & ".enc_id and " & lRMTempTable & ".payment = 99999.99)"
        ' This DELETE must follow the UPDATE; run earlier, every staged row would still hold
        ' 99999.99 and every staged encounter would leave RE. Example: encounter E has two COB 1
        ' payers, one paid and one not, so one marker row remains and E is removed.
        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        ' Delete the revenue temp table
        lSql = "DELETE " & lRMTempTable & " "
        ' Emptying RM stops COB 1 marker rows from deleting encounters again during the COB 2
        ' check.
        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        '   Create the Encounter temp table
        lSql = "INSERT INTO " & lRETempTable & " (" & "practice_id" & ", " & "enc_id" & ", " & "enc_nbr" & ") " & "SELECT DISTINCT pe.practice_id , pe.enc_id, pe.enc_nbr "
        If (gcODBC.DBMS = DBMSList.SQLSvr) Then
            lSql = lSql & "FROM patient_encounter pe (nolock), " _
                        & "charges c (nolock), " & lPRTempTable & " pr "
        Else
            lSql = lSql & "FROM patient_encounter pe, " _
                        & "charges c, " & lPRTempTable & " pr "
        End If
        ' This second pass is the same load but filters on the COB 2 indicator and COB 2 amount.
        ' It keeps the same pe.cob1_payer_id test as the first pass.
        lSql = lSql & "WHERE pe.practice_id = pr.practice_id and " _
                    & "pe.practice_id = c.practice_id and " _
                    & "pe.enc_id = c.source_id and " _
                    & "pe.enc_status = 'B' and " _
                    & "c.source_type = 'V' and " _
                    & "isnull(c.proc_claim_cob2_ind,'N') = 'Y' and " _
                    & "isnull(c.cob2_amt,0) > 0 AND " _
                    & "pe.cob1_payer_id is not null AND " _
                    & "c.status = 'U' AND " _
                    & "c.amt > 0"
        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        lSql = "INSERT INTO " & lRMTempTable & " "
        lSql = lSql & "SELECT pe.practice_id, pe.enc_id, ep.insured_person_id, ep.payer_id, 99999.99 "
        If gcODBC.DBMS = DBMSList.SQLSvr Then
            lSql = lSql & "FROM " & lRETempTable & " pe, encounter_payer ep (nolock), claims c (nolock), claim_requests cr (nolock) "
        Else
            lSql = lSql & "FROM " & lRETempTable & " pe, encounter_payer ep, claims c, claim_requests cr "
        End If
        ' ep.COB = 2 limits staging to second-level payers, matching this pass's charge filter.
        lSql = lSql & "WHERE pe.practice_id = ep.practice_id and pe.enc_id = ep.enc_id AND ep.practice_id = c.practice_id and ep.enc_id = c.enc_id and ep.person_payer_id = c.person_payer_id and c.claim_id = cr.claim_id and cr.status = 'A' and ep.COB = 2"
        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        lSql = "UPDATE " & lRMTempTable & " "
        lSql = lSql & "SET payment = t.TRAN_AMT " _
             & "FROM transactions t " _
             & "WHERE " & lRMTempTable & ".practice_id = t.practice_id AND " _
             & lRMTempTable & ".enc_id = t.source_id and t.source_type = 'V' and (t.type = 'C' or t.type = 'A') and " _
             & lRMTempTable & ".insured_person_id = t.insured_person_id and " _
             & lRMTempTable & ".payer_id = t.payer_id"
        ' Same payment overwrite as in the first pass, converted the same way for Oracle.
        lSql = gcODBC.OracleUpdateStatementConversion(lSql, "~")
        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        ' Remove any from this temp table.  Must check for actual payment before doing the insert
        lSql = "DELETE " & lRETempTable & " WHERE EXISTS(SELECT * FROM " & lRMTempTable & " WHERE " & lRMTempTable & ".practice_id = " & lRETempTable & ".practice_id AND " & lRMTempTable & ".enc_id = " & lRETempTable & ".enc_id and " & lRMTempTable & ".payment = 99999.99)"
        ' Same removal rule as the first pass, applied after this pass's overwrite.
        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        ' Delete the revenue temp table
        lSql = "DELETE " & lRMTempTable & " "
        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        '   Create the Encounter temp table
        lSql = "INSERT INTO " & lRETempTable & " (" & "practice_id" & ", " & "enc_id" & ", " & "enc_nbr" & ") " & "SELECT DISTINCT pe.practice_id , pe.enc_id , pe.enc_nbr "
        If (gcODBC.DBMS = DBMSList.SQLSvr) Then
            lSql = lSql & "FROM patient_encounter pe (nolock), " _
                        & "charges c (nolock), " & lPRTempTable & " pr "
        Else
            lSql = lSql & "FROM patient_encounter pe, " _
                        & "charges c, " & lPRTempTable & " pr "
        End If
        ' Third pass: same load using the COB 3 indicator and COB 3 amount.
        lSql = lSql & "WHERE pe.practice_id = pr.practice_id and " _
                    & "pe.practice_id = c.practice_id and " _
                    & "pe.enc_id = c.source_id and " _
                    & "pe.enc_status = 'B' and " _
                    & "c.source_type = 'V' and " _
                    & "isnull(c.proc_claim_cob3_ind,'N') = 'Y' and " _
                    & "isnull(c.cob3_amt,0) > 0 AND " _
                    & "pe.cob1_payer_id is not null AND " _
                    & "c.status = 'U' AND " _
                    & "c.amt > 0"
        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        lSql = "INSERT INTO " & lRMTempTable & " SELECT pe.practice_id, pe.enc_id, ep.insured_person_id, ep.payer_id, 99999.99 "
        If gcODBC.DBMS = DBMSList.SQLSvr Then
            lSql = lSql & "FROM " & lRETempTable & " pe, encounter_payer ep (nolock), claims c (nolock), claim_requests cr (nolock) "
        Else
            lSql = lSql & "FROM " & lRETempTable & " pe, encounter_payer ep, claims c, claim_requests cr "
        End If
        ' ep.COB = 3 stages only third-level payers.
        lSql = lSql & "WHERE pe.practice_id = ep.practice_id and pe.enc_id = ep.enc_id AND ep.practice_id = c.practice_id and ep.enc_id = c.enc_id and ep.person_payer_id = c.person_payer_id and c.claim_id = cr.claim_id and cr.status = 'A' and ep.COB = 3"
        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        lSql = "UPDATE " & lRMTempTable & " "
        lSql = lSql & "SET payment = t.TRAN_AMT " _
             & "FROM transactions t " _
             & "WHERE " & lRMTempTable & ".practice_id = t.practice_id AND " _
             & lRMTempTable & ".enc_id = t.source_id and t.source_type = 'V' and (t.type = 'C' or t.type = 'A') and " _
             & lRMTempTable & ".insured_person_id = t.insured_person_id and " _
             & lRMTempTable & ".payer_id = t.payer_id"
        ' Same payment overwrite as in the earlier passes.
        lSql = gcODBC.OracleUpdateStatementConversion(lSql, "~")
        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        ' Remove any from this temp table
        lSql = "DELETE " & lRETempTable & " WHERE EXISTS(SELECT * FROM " & lRMTempTable & " WHERE " & lRMTempTable & ".practice_id = " & lRETempTable & ".practice_id AND " & lRMTempTable & ".enc_id = " & lRETempTable & ".enc_id and " & lRMTempTable & ".payment = 99999.99)"
        ' No RM clear follows this DELETE, because no later statement reads RM.
        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        ' Finally, load the temp table with the encounters that are Insurance Billed but were not found to have a valid revenue batch
        lSql = "INSERT INTO " & lFATempTable & " (" & "practice_id" & ", " & "source_id" & ", " & "error_description" & ", " & "table_name" & ") "
        ' One FA row is written per RE row, each tagged 'patient_encounter'. The description uses
        ' the DBMS's concatenation operator and a varchar conversion of enc_nbr. For enc_nbr 1234
        ' it reads 'Encounter 1234 is potentially a billed encounter that should be in a rebill
        ' status.'
        lSql = lSql & "SELECT practice_id, enc_id, 'Encounter ' " & gcODBC.GetDBConcat() & gcODBC.GetDBConvert("enc_nbr", "varchar", Nothing) & gcODBC.GetDBConcat() & " ' is potentially a billed encounter that should be in a rebill status.', 'patient_encounter' "
        lSql = lSql & "FROM " & lRETempTable & " "
        gacTransTS(lTable).Sql = lSql
        lTable = lTable + 1

        ' Fills practice_name by practice_id; an FA row whose practice_id has no practice row
        ' keeps a null name.
        lSql = "UPDATE " & lFATempTable
        lSql = lSql & " SET practice_name = p.practice_name" _
                    & " FROM practice p" _
                    & " where " & lFATempTable & ".practice_id = p.practice_id"
        lSql = gcODBC.OracleUpdateStatementConversion(lSql, "~")
        ' This is slot 20, the last one, so lTable is not advanced after it.
        gacTransTS(lTable).Sql = lSql

        ' gcTrans is the read side, run against FA after the statements above. The literal 5 in
        ' the column list comes back as a constant column, which gacColumns(6) refers to through
        ' FilterColumn CStr(5).
        gcTrans = New Odbc.MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = lFATempTable
            .Columns = "practice_name" & _
                        ", error_description" & _
                        ", source_id" & _
                        ", table_name" & _
                        ", " & CStr(5) & _
                        ",practice_id"
            ' The first two sort keys match SortOrder 1 and 2 on gacColumns 1 and 2; table name
            ' and source id then break ties.
            .OrderBy = "order by practice_name" & _
                            ", error_description" & _
                            ", table_name" & _
                            ", source_id"
        End With
        '
        ' Available Columns
        gacColumns = Nothing
        ' There are seven descriptors for six selected columns, because source_id backs both entry
        ' 3 and entry 5, and entry 5 is flagged as the drill column. Entries 1 to 4 follow the
        ' select list in order.
        ReDim gacColumns(7)
        For lTable = 1 To UBound(gacColumns)
            gacColumns(lTable) = New Columns.MITAREXReportColumns
        Next lTable

        With gacColumns(1)
            .ColumnName = "Prac Name"
            .ColumnWidth = 133
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnAlias = 1
        End With

        With gacColumns(2)
            .ColumnName = "Error Description"
            .ColumnWidth = 467
            .FilterColumn = "error_description"
            .SortOrder = 2
            .ColumnAlias = 570
        End With

        With gacColumns(3)
            .ColumnName = "Record ID"
            .ColumnWidth = 93
            .FilterColumn = "source_id"
            .ColumnAlias = 207
        End With

        With gacColumns(4)
            .ColumnName = "Table Name"
            .ColumnWidth = 93
            .FilterColumn = "table_name"
            .ColumnAlias = 571
        End With

        With gacColumns(5)
            .ColumnName = "Source ID"
            ' Entries 5 to 7 all use width -1, while entries 1 to 4 carry positive widths.
            .ColumnWidth = -1
            .FilterColumn = "source_id"
            .DrillColumn = True
            .ColumnAlias = 572
        End With

        With gacColumns(6)
            .ColumnName = "Report Type"
            .ColumnWidth = -1
            .ColumnType = 20
            .FilterColumn = CStr(5)
            .ColumnAlias = 444
        End With

        With gacColumns(7)
            .ColumnName = "PracticeID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 1
            .FilterColumn = "practice_id"
            .ColumnAlias = 1420
            ' This is the only entry that sets FilterType, here 1 on practice_id.
            .FilterType = 1
        End With
    End Sub

End Module
