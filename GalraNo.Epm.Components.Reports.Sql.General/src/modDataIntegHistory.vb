' Builds a data-integrity report that flags encounters whose status does not match their money:
' history ('H') encounters that still carry a balance, billed ('B') encounters that have settled
' to zero, and encounters whose status differs from their visit charges' status.
' NGSetupDataIntegrityHistoryStatus runs no SQL itself. It fills shared module-level arrays with
' temp table descriptors, an ordered list of SQL statements, a final select definition and report
' column definitions. The stored statements create working tables, narrow them step by step,
' append findings to the factor table and finally add practice names. Each step reads what earlier
' steps wrote, so they must run in the stored order.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Security.Enterprise.Permission
Imports GalraNo.Epm.Components.Reports.Columns

Module modDataIntegHistory
  ''' <summary>
  ''' Replaces whatever gacTempTbls, gacTransTS, gayFilterSQLType, gcTrans and gacColumns held
  ''' before. Every array is used from index 1; ReDim also allocates index 0, but nothing fills it.
  ''' The practice temp table is joined by many steps but never created or filled by them. Only
  ''' encounters, charges and transactions of practices listed in it are examined.
  ''' </summary>
  Public Sub NGSetupDataIntegrityHistoryStatus()
    Dim iRow As Short
    Dim sFactorTT As String
    Dim sHistory1TT As String
    Dim sHistory2TT As String
    Dim sHistory3TT As String
    Dim sHistory4TT As String
    Dim sHistory5TT As String
    Dim sHistory6TT As String
    Dim sHistory7TT As String
    Dim sHistory8TT As String
    Dim sPracticeTT As String
    Dim sSql As String

    ' Ten descriptors are used. Slot 1 is the factor (findings) table, slots 2 through 9 are the
    ' working tables H1 to H8, and slot 10 is the practice table. Slot numbers are not H numbers:
    ' H1 sits in slot 2 and H8 in slot 9.
    gacTempTbls = Nothing
    ReDim gacTempTbls(10)
    For iRow = 1 To UBound(gacTempTbls)
      gacTempTbls(iRow) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo

    Next iRow

    ' Each table name comes from gcReportMisc for a two-letter code. The same strings are then
    ' embedded in every SQL statement below, so the descriptors and the statements refer to the
    ' same tables.
    sFactorTT = gcReportMisc.GetRptTempTableName("FA")
    sPracticeTT = gcReportMisc.GetRptTempTableName("PR")

    sHistory1TT = gcReportMisc.GetRptTempTableName("H1")
    sHistory2TT = gcReportMisc.GetRptTempTableName("H2")
    sHistory3TT = gcReportMisc.GetRptTempTableName("H3")
    sHistory4TT = gcReportMisc.GetRptTempTableName("H4")
    sHistory5TT = gcReportMisc.GetRptTempTableName("H5")
    sHistory6TT = gcReportMisc.GetRptTempTableName("H6")
    sHistory7TT = gcReportMisc.GetRptTempTableName("H7")
    sHistory8TT = gcReportMisc.GetRptTempTableName("H8")

    ' The factor table and all eight working tables get the permanent type with TempTblAll True.
    ' Only the practice table in slot 10 differs: it uses the no-row-filter type with TempTblAll
    ' False.
    With gacTempTbls(1)
      .TempTblName = sFactorTT
      .TempTblType = TempTableType.cePermanent
      .TempTblAll = True
    End With

    With gacTempTbls(2)
      .TempTblName = sHistory1TT
      .TempTblType = TempTableType.cePermanent
      .TempTblAll = True
    End With

    With gacTempTbls(3)
      .TempTblName = sHistory2TT
      .TempTblType = TempTableType.cePermanent
      .TempTblAll = True
    End With

    With gacTempTbls(4)
      .TempTblName = sHistory3TT
      .TempTblType = TempTableType.cePermanent
      .TempTblAll = True
    End With

    With gacTempTbls(5)
      .TempTblName = sHistory4TT
      .TempTblType = TempTableType.cePermanent
      .TempTblAll = True
    End With

    With gacTempTbls(6)
      .TempTblName = sHistory5TT
      .TempTblType = TempTableType.cePermanent
      .TempTblAll = True
    End With

    With gacTempTbls(7)
      .TempTblName = sHistory6TT
      .TempTblType = TempTableType.cePermanent
      .TempTblAll = True
    End With

    With gacTempTbls(8)
      .TempTblName = sHistory7TT
      .TempTblType = TempTableType.cePermanent
      .TempTblAll = True
    End With

    With gacTempTbls(9)
      .TempTblName = sHistory8TT
      .TempTblType = TempTableType.cePermanent
      .TempTblAll = True
    End With

    With gacTempTbls(10)
      .TempTblName = sPracticeTT
      .TempTblType = TempTableType.cePermanentNoRowFilter
      .TempTblAll = False
    End With

    ' Exactly 39 statements are stored below, filling slots 1 through 39. A new step needs this
    ' bound and the gayFilterSQLType bound raised together. The last step does not advance iRow.
    gacTransTS = Nothing
    ReDim gacTransTS(39)

    gayFilterSQLType = Nothing
    ReDim gayFilterSQLType(39)

    ' Every slot gets a new transaction object and the per-transaction filter type, matching one
    ' stored statement per slot.
    For iRow = 1 To UBound(gacTransTS)
      gacTransTS(iRow) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
      'Include SQL Type is set per individual trans (with respect to parentheses).
      gayFilterSQLType(iRow) = NGRptSQLFilterType.ceSQLINDIVTRANS
    Next iRow

    ' iRow is the write cursor into gacTransTS. Each block stores its SQL at the current slot and
    ' then advances.
    iRow = 1
    '-- Create Table to hold SQL script.
    sSql = gcODBC.CreateTempTableConversion(sFactorTT, vbNullString) & _
           " (practice_id char(4) NOT NULL, " & _
           "source_id uniqueidentifier NOT NULL, " & _
           "error_description varchar(200) NULL, " & _
           "table_name varchar(25) NULL, " & _
           "practice_name varchar(40) null, " & _
           "di_error_type varchar(2))" & _
           gcODBC.CreateTempTableOnCommitPreserveRows    'Preserve Temp data after commit

    ' The factor table gets one row per finding, keyed by practice and source_id (the encounter
    ' id). practice_name stays null until the last statement fills it.
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1
    ' Indexes the factor table on practice_id, the column the closing practice-name update matches
    ' on.
    sSql = "CREATE INDEX XIE" & sFactorTT & "  ON " & sFactorTT & "(practice_id)"

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '----------- Encounters in history status with a balance --------------------
    '-- Create Table to hold SQL script.
    sSql = gcODBC.CreateTempTableConversion(sHistory5TT, vbNullString) & _
           " (practice_id char(4) not null, enc_id uniqueidentifier not null, " & _
               "enc_status char(1) not null, " & _
               "charge_id uniqueidentifier null, " & _
               "charge_amt numeric(19,2) null, trans_amt numeric(19,2) null, " & _
               "balance_amt numeric(19,2) null)" & _
           gcODBC.CreateTempTableOnCommitPreserveRows  'Preserve Temp data after commit

    ' The four H-chain tables (H5 to H8) are all created before any of them is filled. H5 holds
    ' one row per visit charge of each 'H' encounter.
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1
    '-- CREATE TABLE FOR THE TRANS_DETAIL DATA
    '-- CREATE TABLE FOR THE CHARGE DATA
    '-- Create Table to hold SQL script.
    sSql = gcODBC.CreateTempTableConversion(sHistory6TT, vbNullString) & _
           " (practice_id char(4) not null, " & _
              "charge_id uniqueidentifier not null, " & _
              "trans_amt numeric(19,2) null)" & _
           gcODBC.CreateTempTableOnCommitPreserveRows   'Preserve Temp data after commit
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- CREATE TABLE FOR DATA RESULTS
    '-- Create ENC/CHG temp table
    '-- Create Table to hold SQL script.
    sSql = gcODBC.CreateTempTableConversion(sHistory7TT, vbNullString) & _
           " (practice_id char(4) not null, " & _
              "enc_id uniqueidentifier not null, " & _
               "enc_status char(1) not null, " & _
              "charge_amt numeric(19,2) null, " & _
              "trans_amt numeric(19,2) null, " & _
              "unapplieds numeric(19,2) null, " & _
              "balance_amt numeric(19,2) null)" & _
           gcODBC.CreateTempTableOnCommitPreserveRows    'Preserve Temp data after commit
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- Create TRANS temp table
    '-- Create Table to hold SQL script.
    sSql = gcODBC.CreateTempTableConversion(sHistory8TT, vbNullString) & _
           " (practice_id char(4) not null, " & _
              "enc_id uniqueidentifier not null, " & _
              "trans_amt numeric(19,2) null)" & _
           gcODBC.CreateTempTableOnCommitPreserveRows     'Preserve Temp data after commit
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- INSERT DATA FOR CHARGES INTO TEMP TABLE
    sSql = "INSERT INTO " & sHistory5TT & "(practice_id, enc_id, enc_status, charge_id, charge_amt, trans_amt, balance_amt) "
    ' The LEFT JOIN keeps 'H' encounters that have no visit ('V') charges, with a null charge_id
    ' and amount 0. Such a row reaches balance 0 and is removed by the delete below. The practice
    ' table joins on practice_id and limits encounters to listed practices.
    sSql = sSql & "SELECT  pe.practice_id, pe.enc_id, pe.enc_status, charge_id, isnull(c.amt,0), 0, 0 "
    ' Only the Pervasive branch adds (nolock) hints; every other DBMS value gets the same FROM
    ' without them. The same split repeats in each branch below.
    If (gcODBC.DBMS = DBMSList.cePervasive) Then
      sSql = sSql & "FROM patient_encounter pe (nolock) " & _
        "LEFT JOIN charges c (nolock) ON (pe.practice_id = c.practice_id and pe.enc_id = c.source_id and c.source_type = 'V'), " & sPracticeTT & " pra "
    Else
      sSql = sSql & "FROM patient_encounter pe " & _
        "LEFT JOIN charges c ON (pe.practice_id = c.practice_id and pe.enc_id = c.source_id and c.source_type = 'V'), " & sPracticeTT & " pra "
    End If

    sSql = sSql & _
      "WHERE   pe.enc_status in ('H') and pe.practice_id = pra.practice_id " & _
      "order by pe.practice_id, pe.enc_id"

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- INSERT DATA FOR TRANS INTO TEMP TABLE
    sSql = "INSERT INTO " & sHistory6TT & "(practice_id, charge_id, trans_amt) "
    ' Sums paid plus adjustment amounts of posted ('Y') transactions per charge. Grouping by
    ' practice and charge gives at most one row per charge, so the update below matches each H5
    ' row once.
    sSql = sSql & "SELECT  tr.practice_id, tr.charge_id, sum(isnull(tr.paid_amt,0)) + sum(isnull(tr.adj_amt,0)) "

    If (gcODBC.DBMS = DBMSList.cePervasive) Then
      sSql = sSql & "FROM   trans_detail tr (nolock), " & sPracticeTT & " pra "
    Else
      sSql = sSql & "FROM   trans_detail tr, " & sPracticeTT & " pra "
    End If

    sSql = sSql & _
           "WHERE   tr.practice_id = pra.practice_id " & _
           "and tr.post_ind = 'Y' " & _
           "GROUP BY tr.practice_id, tr.charge_id"
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- UPDATE TRANS_AMT for the charge temp data results
    sSql = "UPDATE " & sHistory5TT & _
           " SET " & sHistory5TT & ".trans_amt = ct.trans_amt" & _
           " FROM " & sHistory6TT & " ct" & _
           " WHERE " & sHistory5TT & ".practice_id = ct.practice_id and " & sHistory5TT & ".charge_id = ct.charge_id"

    ' This UPDATE ... FROM goes through the Oracle conversion. Each update here that reads a
    ' second table is converted, while single-table updates are stored as written. H5 rows with no
    ' posted transactions keep the 0 inserted earlier.
    sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- UPDATE BALANCE_AMT for the charge temp data results
    sSql = "UPDATE " & sHistory5TT & " SET balance_amt = IsNull(charge_amt, 0) + IsNull(trans_amt, 0)"
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- DELETE FROM THE CHARGE TEMP TABLE the Charges without a Balance (If they want they can run Charges by Bucket report for current status of the charge).
    sSql = "DELETE from " & sHistory5TT & " WHERE balance_amt = 0"

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- ENCOUNTER STATUS H. There are none of the FACTORS that have the balance
    sSql = "INSERT INTO " & sHistory7TT & " (practice_id, enc_id, enc_status, charge_amt, trans_amt, unapplieds, balance_amt) "
    ' Rolls the surviving charges up to one row per encounter. Zero-balance charges are already
    ' gone, so the sums cover only charges that still have a balance. unapplieds and balance start
    ' at 0 and are computed next.
    sSql = sSql & "SELECT  vc.practice_id, vc.enc_id, vc.enc_status, sum(isnull(vc.charge_amt,0)), sum(isnull(vc.trans_amt,0)), 0, 0 "
    sSql = sSql & "FROM   " & sHistory5TT & " vc GROUP BY vc.practice_id, vc.enc_id, vc.enc_status"

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '----------- Trans for History Encounters with balance ------------
    sSql = "INSERT INTO " & sHistory8TT & " (practice_id, enc_id, trans_amt) "
    ' Sums posted encounter-level ('V') transactions with the listed gcTransMisc system charge
    ' codes per encounter (source_id), not per charge. The result becomes H7.unapplieds.
    sSql = sSql & "SELECT  tr.practice_id, tr.source_id, sum(isnull(tr.paid_amt,0)) + sum(isnull(tr.adj_amt,0)) "
    If (gcODBC.DBMS = DBMSList.cePervasive) Then
      sSql = sSql & "FROM   trans_detail tr (nolock), " & sPracticeTT & " pra "
    Else
      sSql = sSql & "FROM   trans_detail tr, " & sPracticeTT & " pra "
    End If
    sSql = sSql & _
           "WHERE tr.practice_id = pra.practice_id " & _
           "and tr.source_type = 'V' and tr.post_ind = 'Y' " & _
           "and tr.system_charge_code IN ('" & gcTransMisc.mmApplVisCredit & "', " & _
           "'" & gcTransMisc.mmApplAccCredit & "', " & _
           "'" & gcTransMisc.mmUnappPay & "', " & _
           "'" & gcTransMisc.mmUnappAdj & "', " & _
           "'" & gcTransMisc.mmCredit & "', " & _
           "'" & gcTransMisc.mmDebit & "', " & _
           "'" & gcTransMisc.mmETCredOffset & "' )  " & _
           "GROUP BY tr.practice_id, tr.source_id"

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- UPDATE UNAPPLIEDS for the enc temp data results
    sSql = "UPDATE " & sHistory7TT & _
           " SET " & sHistory7TT & ".unapplieds = ut.trans_amt" & _
           " FROM " & sHistory8TT & " ut" & _
           " WHERE " & sHistory7TT & ".practice_id = ut.practice_id and " & sHistory7TT & ".enc_id = ut.enc_id"
    ' Encounters with no H8 row keep unapplieds at 0.
    sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- UPDATE BALANCE_AMT for the enc temp data results
    sSql = "UPDATE " & sHistory7TT & " SET balance_amt = (IsNull(charge_amt, 0)) + (IsNull(trans_amt, 0)) + (IsNull(unapplieds, 0))"

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- DELETE FROM THE encounter TEMP TABLE the Factors WITH ZERO balance
    sSql = "DELETE from " & sHistory7TT & " where balance_amt = 0"

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '----------- Encounter in a history status with a non-zero balance -----------

    sSql = "INSERT INTO " & sFactorTT & " (practice_id, source_id, error_description, table_name, di_error_type) "
    ' The description concatenates the literal 'Encounter ', enc_nbr converted to varchar, and the
    ' message text. It uses gcODBC's DBMS-specific concatenation operator and conversion.
    ' di_error_type is the enum's numeric value written into the SQL as a literal.
    sSql = sSql & "SELECT pe.practice_id, pe.enc_id, 'Encounter ' " &
                  gcODBC.GetDBConcat() & " " &
                  gcODBC.GetDBConvert("pe.enc_nbr", "varchar", vbNullString) & " " &
                  gcODBC.GetDBConcat() & " ' is in a history status with a non-zero balance and potentially should not be in history status.', " &
                  "'patient_encounter', " &
                  CStr(DataIntegrityErrorType.ceDI_Status_H_Non_Zero_Balance)
    If (gcODBC.DBMS = DBMSList.cePervasive) Then
      sSql = sSql & " FROM patient_encounter pe (nolock), " & sHistory7TT & " "
    Else
      sSql = sSql & " FROM patient_encounter pe, " & sHistory7TT & " "
    End If

    ' H7 has one row per practice, encounter and status, so each surviving 'H' encounter yields
    ' one finding.
    sSql = sSql & _
           "WHERE pe.practice_id = " & sHistory7TT & ".practice_id " & _
           "and pe.enc_id = " & sHistory7TT & ".enc_id"

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '--------------------- Encounter/Charge with balance status B ------------
    '-- CREATE TABLE FOR THE CHARGE DATA
    sSql = gcODBC.CreateTempTableConversion(sHistory1TT, vbNullString) & _
           " (practice_id char(4) not null, " & _
               "enc_id uniqueidentifier not null, " & _
               "enc_status char(1) not null, " & _
               "charge_id uniqueidentifier null, " & _
               "charge_amt numeric(19,2) null, " & _
               "trans_amt numeric(19,2) null, " & _
               "balance_amt numeric(19,2) null, " & _
               "cob1_amt numeric(19,2) null, " & _
               "cob2_amt numeric(19,2) null, " & _
               "cob3_amt numeric(19,2) null, " & _
               "pat_amt numeric(19,2) null)" & _
           gcODBC.CreateTempTableOnCommitPreserveRows     'Preserve Temp data after commit

    ' The B chain mirrors the H chain with H1 to H4 and also carries the bucket amounts cob1_amt,
    ' cob2_amt, cob3_amt and pat_amt per charge. Unlike the H chain, it keeps encounters that net
    ' to zero and reports those.
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- CREATE INDEX for Charge Temp table
    sSql = "CREATE INDEX  XIE" & sHistory1TT & " ON " & sHistory1TT & "(charge_id)"

    ' Indexes H1 on charge_id, the column that both the trans_amt update and the
    ' unposted-transaction delete match on.
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- CREATE TABLE FOR THE TRANS_DETAIL DATA
    sSql = gcODBC.CreateTempTableConversion(sHistory2TT, vbNullString) & _
           " (practice_id char(4) not null, " & _
               "charge_id uniqueidentifier not null, " & _
               "trans_amt numeric(19,2) null)" & _
           gcODBC.CreateTempTableOnCommitPreserveRows     'Preserve Temp data after commit

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- CREATE TABLE FOR DATA RESULTS
    '-- Create ENC/CHG temp table
    sSql = gcODBC.CreateTempTableConversion(sHistory3TT, vbNullString) & _
           " (practice_id char(4) not null, " & _
               "enc_id uniqueidentifier not null, " & _
               "enc_status char(1) not null, " & _
               "charge_amt numeric(19,2) null, " & _
               "trans_amt numeric(19,2) null, " & _
               "unapplieds numeric(19,2) null, " & _
               "balance_amt numeric(19,2) null, " & _
               "cob1_amt numeric(19,2) null, " & _
               "cob2_amt numeric(19,2) null, " & _
               "cob3_amt numeric(19,2) null, " & _
               "pat_amt numeric(19,2) null, " & _
               "chrgs_with_bal_count numeric(19,2))" & _
           gcODBC.CreateTempTableOnCommitPreserveRows     'Preserve Temp data after commit
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- Create TRANS temp table
    sSql = gcODBC.CreateTempTableConversion(sHistory4TT, vbNullString) & _
           " (practice_id char(4) not null, " & _
               "enc_id uniqueidentifier not null, " & _
               "trans_amt numeric(19,2) null)" & _
           gcODBC.CreateTempTableOnCommitPreserveRows     'Preserve Temp data after commit
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- INSERT DATA FOR CHARGE INTO TEMP TABLE
    sSql = "INSERT INTO " & sHistory1TT & "(practice_id, enc_id, enc_status, charge_id, charge_amt, trans_amt, balance_amt, cob1_amt, cob2_amt, cob3_amt, pat_amt) "
    ' Same LEFT JOIN and practice filter as the H chain, restricted to status 'B'. The four bucket
    ' columns are copied unqualified, per charge, for the sums taken later.
    sSql = sSql & "SELECT  pe.practice_id, pe.enc_id, pe.enc_status, charge_id, isnull(c.amt,0), 0, 0, cob1_amt, cob2_amt, cob3_amt, pat_amt "
    If (gcODBC.DBMS = DBMSList.cePervasive) Then
      sSql = sSql & "FROM   patient_encounter pe (nolock) " &
           "LEFT JOIN charges c (nolock) ON (pe.practice_id = c.practice_id "
    Else
      sSql = sSql & "FROM   patient_encounter pe " &
             "LEFT JOIN charges c ON (pe.practice_id = c.practice_id "
    End If

    sSql = sSql & _
           "and pe.enc_id = c.source_id and c.source_type = 'V'), " & sPracticeTT & " pra " & _
           "WHERE   pe.enc_status in ('B') and pe.practice_id = pra.practice_id " & _
           "order by pe.practice_id, pe.enc_id"

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- INSERT DATA FOR transaction INTO TEMP TABLE
    sSql = "INSERT INTO " & sHistory2TT & "(practice_id, charge_id, trans_amt) "
    ' Per-charge posted transaction sums, built the same way as H6.
    sSql = sSql & "SELECT  tr.practice_id, tr.charge_id, sum(isnull(tr.paid_amt,0)) + sum(isnull(tr.adj_amt,0)) "
    If (gcODBC.DBMS = DBMSList.cePervasive) Then
      sSql = sSql & "FROM   trans_detail tr (nolock), " & sPracticeTT & " pra "
    Else
      sSql = sSql & "FROM   trans_detail tr, " & sPracticeTT & " pra "
    End If
    sSql = sSql & _
           "WHERE   tr.practice_id = pra.practice_id " & _
           "and post_ind = 'Y' " & _
           "GROUP BY tr.practice_id, tr.charge_id"

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- UPDATE TRANS_AMT for the charge temp data results
    sSql = "UPDATE " & sHistory1TT & _
           " SET " & sHistory1TT & ".trans_amt = ct.trans_amt" & _
           " FROM " & sHistory2TT & " ct" & _
           " WHERE " & sHistory1TT & ".practice_id = ct.practice_id and " & sHistory1TT & ".charge_id = ct.charge_id"
    sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- UPDATE BALANCE_AMT for the charge temp data results
    sSql = "UPDATE " & sHistory1TT & " SET balance_amt = IsNull(charge_amt, 0) + IsNull(trans_amt, 0)"

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- DELETE FROM THE encounter temp TABLE the encounters with a charge with a non-zero balance
    sSql = "DELETE from " & sHistory1TT & " WHERE enc_id in (select enc_id from " & sHistory1TT & _
      " group by practice_id, enc_id HAVING sum (isnull(balance_amt,0)) <> 0)"

    ' Removes every charge row of an encounter whose charge balances do not net to zero. Example:
    ' charges with balances 40.00 and -40.00 net to 0 and stay; 40.00 and 0 net to 40.00, so both
    ' rows go.
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1
    '-- DELETE FROM THE encounter temp TABLE the encounters with an unposted (post_ind blank or 'N') transaction
    sSql = "DELETE from " & sHistory1TT & " WHERE enc_id in (select enc_id from trans_detail td, " _
         & sHistory1TT & _
      " WHERE td.charge_id = " & sHistory1TT & ".charge_id and (" & gcODBC.GetDBIsBlankOrNull("post_ind") & " or post_ind = 'N'))"

    ' Removes encounters that have any transaction on one of their charges with post_ind blank,
    ' null or 'N'. The blank-or-null test comes from gcODBC.GetDBIsBlankOrNull.
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- Insert the accumulated rows into the joined charges and transactions temp table.
    sSql = "INSERT INTO " & sHistory3TT & " (practice_id, enc_id, enc_status, charge_amt, trans_amt, unapplieds, balance_amt, cob1_amt, cob2_amt, cob3_amt, pat_amt) "
    ' Rolls the surviving charges up per encounter, summing amounts and the four buckets with
    ' nulls counted as 0.
    sSql = sSql & "SELECT  vc.practice_id, vc.enc_id, vc.enc_status, sum(isnull(vc.charge_amt,0)), sum(isnull(vc.trans_amt,0)), 0, 0, sum(isnull(vc.cob1_amt,0)), sum(isnull(vc.cob2_amt,0)), sum(isnull(vc.cob3_amt,0)), sum(isnull(vc.pat_amt,0)) "
    sSql = sSql & "FROM   " & sHistory1TT & " vc GROUP BY vc.practice_id, vc.enc_id, vc.enc_status"

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- UPDATE chrgs_with_bal_count for the enc temp data results
    sSql = "UPDATE " & sHistory3TT & _
           " SET " & sHistory3TT & ".chrgs_with_bal_count = " & _
           "(select count(*) FROM " & sHistory1TT & " ct" & _
           " WHERE " & sHistory3TT & ".practice_id = ct.practice_id and " &
                sHistory3TT & ".enc_id = ct.enc_id and (ct.pat_amt + ct.cob1_amt + ct.cob2_amt + ct.cob3_amt) <> 0 ) "

    ' chrgs_with_bal_count counts the encounter's H1 charges whose four buckets do not add up to
    ' zero. Example: one charge with pat_amt 25.00 and cob1_amt -25.00 adds up to 0 and is not
    ' counted. This correlated update is stored through the Oracle conversion too.
    sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '----------- Trans for Billed Encounters ------------
    sSql = "INSERT INTO " & sHistory4TT & " (practice_id, enc_id, trans_amt) "
    ' Encounter-level unapplied sums for 'B' encounters, built the same way as H8.
    sSql = sSql & "SELECT  tr.practice_id, tr.source_id, sum(isnull(tr.paid_amt,0)) + sum(isnull(tr.adj_amt,0)) "
    If (gcODBC.DBMS = DBMSList.cePervasive) Then
      sSql = sSql & "FROM   trans_detail tr (nolock), " & sPracticeTT & " pra "
    Else
      sSql = sSql & "FROM   trans_detail tr, " & sPracticeTT & " pra "
    End If
    sSql = sSql & _
           "WHERE tr.practice_id = pra.practice_id " & _
           "and tr.source_type = 'V' and tr.post_ind = 'Y' " & _
           "and tr.system_charge_code IN ('" & gcTransMisc.mmApplVisCredit & "', " & _
           "'" & gcTransMisc.mmApplAccCredit & "', " & _
           "'" & gcTransMisc.mmUnappPay & "', " & _
           "'" & gcTransMisc.mmUnappAdj & "', " & _
           "'" & gcTransMisc.mmCredit & "', " & _
           "'" & gcTransMisc.mmDebit & "', " & _
           "'" & gcTransMisc.mmETCredOffset & "' )  " & _
           "GROUP BY tr.practice_id, tr.source_id"

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- UPDATE UNAPPLIEDS for the enc temp data results
    sSql = "UPDATE " & sHistory3TT & _
           " SET " & sHistory3TT & ".unapplieds = ut.trans_amt" & _
           " FROM " & sHistory4TT & " ut" & _
           " WHERE " & sHistory3TT & ".practice_id = ut.practice_id and " & sHistory3TT & ".enc_id = ut.enc_id"
    sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- UPDATE BALANCE_AMT for the enc temp data results
    sSql = "UPDATE " & sHistory3TT & " SET balance_amt = (IsNull(charge_amt, 0)) + (IsNull(trans_amt, 0)) + (IsNull(unapplieds, 0))"
    ' Same encounter balance as H7: charges plus transactions plus unapplieds.
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '-- DELETE FROM THE encounter TEMP TABLE the encounters WITH a non-zero balance or with Unposted charges
    sSql = "DELETE from " & sHistory3TT & " where balance_amt <> 0 or " & _
           "exists (select * from charges c where " & sHistory3TT & ".practice_id = c.practice_id and " & sHistory3TT & ".enc_id = c.source_id" & _
           " and c.status = 'U')"
    ' What remains in H3 are encounters with an overall balance of exactly zero and no charge in
    ' status 'U'. Both 'B' findings below read these rows.
    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '----------- Encounter in a Billed status with a zero balance the bucket tally is zero -----------
    '--  and there is no charges with a non-zero balance.
    sSql = "INSERT INTO " & sFactorTT & " (practice_id, source_id, error_description, table_name, di_error_type) "
    ' This finding is reported only when every summed bucket is zero and no single charge has a
    ' non-zero bucket total. The offsetting-bucket finding below requires at least one summed
    ' bucket to be non-zero, so an H3 row produces at most one of the two. A row with a non-zero
    ' chrgs_with_bal_count produces neither.
    sSql = sSql & "SELECT pe.practice_id, pe.enc_id, 'Encounter ' " &
                  gcODBC.GetDBConcat() & " " &
                  gcODBC.GetDBConvert("pe.enc_nbr", "varchar", vbNullString) & " " &
                  gcODBC.GetDBConcat() & " ' has a zero balance and potentially should be in history status.', " &
                  "'patient_encounter', " &
                  CStr(DataIntegrityErrorType.ceDI_Status_B_Zero_Balance)
    If (gcODBC.DBMS = DBMSList.cePervasive) Then
      sSql = sSql & " FROM patient_encounter pe (nolock), " & sHistory3TT & " "
    Else
      sSql = sSql & " FROM patient_encounter pe, " & sHistory3TT & " "
    End If

    sSql = sSql & _
           "WHERE pe.practice_id = " & sHistory3TT & ".practice_id " & _
           "and pe.enc_id = " & sHistory3TT & ".enc_id " & _
           "and (cob1_amt = 0 and cob2_amt = 0 and cob3_amt = 0 and pat_amt = 0 and chrgs_with_bal_count = 0) "

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '----------------- Bad Status status vs charge status.
    sSql = "INSERT INTO " & sFactorTT & " (practice_id, source_id, error_description, table_name, di_error_type) "
    ' Reads the base tables directly, not the temp tables, and adds one row per visit charge whose
    ' status differs from its 'A' or 'H' encounter. An encounter with several such charges
    ' therefore appears several times.
    sSql = sSql & "SELECT pe.practice_id, pe.enc_id, 'For Enc ' " &
                  gcODBC.GetDBConcat() & " " &
                  gcODBC.GetDBConvert("pe.enc_nbr", "varchar", vbNullString) & " " &
                  gcODBC.GetDBConcat() & " ' Status A or H must have a matching charge status of A or H respectively.', " &
                  "'encounters-charges', " &
                  CStr(DataIntegrityErrorType.ceDI_Status_Is_Diff_From_Chargs_AorH)
    If (gcODBC.DBMS = DBMSList.cePervasive) Then
      sSql = sSql & " FROM patient_encounter pe (nolock), charges c (nolock), " & sPracticeTT & " pra "
    Else
      sSql = sSql & " FROM patient_encounter pe, charges c, " & sPracticeTT & " pra "
    End If

    sSql = sSql & _
           "WHERE pe.practice_id = pra.practice_id " & _
           "and pe.practice_id = c.practice_id " & _
           "and pe.enc_id = c.source_id " & _
           "and c.source_type = 'V' and pe.enc_status <> c.status " & _
           "and (pe.enc_status = 'A' or pe.enc_status = 'H')"

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    sSql = "INSERT INTO " & sFactorTT & " (practice_id, source_id, error_description, table_name, di_error_type) "
    ' Catches 'H' charges under an encounter with any other status, using the same error type as
    ' the previous insert. An 'A' encounter with an 'H' charge matches both inserts and yields two
    ' findings.
    sSql = sSql & "SELECT pe.practice_id, pe.enc_id, 'For Enc ' " &
                  gcODBC.GetDBConcat() & " " &
                  gcODBC.GetDBConvert("pe.enc_nbr", "varchar", vbNullString) & " " &
                  gcODBC.GetDBConcat() & " ' charge status of H must have a matching encounter status of H.  This could affect reporting.', " &
                  "'encounters-charges', " &
                  CStr(DataIntegrityErrorType.ceDI_Status_Is_Diff_From_Chargs_AorH)
    If (gcODBC.DBMS = DBMSList.cePervasive) Then
      sSql = sSql & " FROM patient_encounter pe (nolock), charges c (nolock), " & sPracticeTT & " pra "
    Else
      sSql = sSql & " FROM patient_encounter pe, charges c, " & sPracticeTT & " pra "
    End If

    sSql = sSql & _
           " WHERE pe.practice_id = pra.practice_id " & _
           "and pe.practice_id = c.practice_id " & _
           "and pe.enc_id = c.source_id " & _
           "and c.source_type = 'V' and pe.enc_status <> c.status " & _
           "and (c.status = 'H')"

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '----------- Encounter in a Billed status with a zero balance
    '-- but a non-zero cob amount.
    sSql = "INSERT INTO " & sFactorTT & " (practice_id, source_id, error_description, table_name, di_error_type) "
    ' Example: a single charge with pat_amt 30.00 and cob1_amt -30.00 has a bucket total of 0, so
    ' chrgs_with_bal_count is 0. The summed pat_amt is 30.00, so the encounter is reported here
    ' instead of by the zero-balance finding.
    sSql = sSql & "SELECT pe.practice_id, pe.enc_id, 'Encounter ' " &
                  gcODBC.GetDBConcat() & " " &
                  gcODBC.GetDBConvert("pe.enc_nbr", "varchar", vbNullString) & " " &
                  gcODBC.GetDBConcat() & " ' has a zero balance but has offsetting charge bucket values and potentially should be in history status.', " &
                  "'patient_encounter', " &
                  CStr(DataIntegrityErrorType.ceDI_Status_B_Zero_Bal_Non_Zero_Bkts)
    If (gcODBC.DBMS = DBMSList.cePervasive) Then
      sSql = sSql & " FROM patient_encounter pe (nolock), " & sHistory3TT & " "
    Else
      sSql = sSql & " FROM patient_encounter pe, " & sHistory3TT & " "
    End If

    sSql = sSql & _
           "WHERE pe.practice_id = " & sHistory3TT & ".practice_id " & _
           "and pe.enc_id = " & sHistory3TT & ".enc_id " & _
           "and chrgs_with_bal_count = 0 " & _
           "and (cob1_amt <> 0 or cob2_amt <> 0 or cob3_amt <> 0 or pat_amt <> 0)  "

    gacTransTS(iRow).Sql = sSql
    iRow = iRow + 1

    '---------------------------------------- retrieve practice data
    sSql = "UPDATE " & sFactorTT
    ' Fills practice_name for all findings at once from the practice table. Rows whose practice_id
    ' has no practice row keep a null name.
    sSql = sSql & " SET practice_name = p.practice_name FROM practice p where " & sFactorTT & ".practice_id = p.practice_id"

    sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
    ' This is the 39th and last statement, so iRow is not advanced.
    gacTransTS(iRow).Sql = sSql

    '-- INITIALIZE TRANS DEFINITION OBJECT AND SET UP TRANSACTION COLUMNS
    gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
    With gcTrans
      .Init()
      .Trans = "select"

      .Table = sFactorTT
      .Columns = "practice_name, error_description, source_id, table_name, " & CStr(CTType2ColNo.ceRptType) & ", di_error_type, practice_id "
      .OrderBy = "order by practice_name, error_description, table_name, source_id"
    End With

    ' Eight column definitions cover the seven selected items, because entries 3 and 5 both use
    ' source_id and entry 5 is the drill column. Entries 5 to 8 share width -1.
    gacColumns = Nothing
    ReDim gacColumns(8)

    For iRow = 1 To UBound(gacColumns)
      gacColumns(iRow) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
    Next iRow

    '-- SET UP THE DEFINITION FOR THE COLUMNS IN THE REPORT
    '-- CONSTRUCT A COLUMN and ASSIGN TO ARRAY HERE
    With gacColumns(1)
      .ColumnName = "Prac Name"
      .ColumnWidth = 133
      .FilterColumn = "practice_name"
      .ColumnAlias = NGRptAlias.ceAlias_Prac_name
      .SortOrder = 1
    End With
    With gacColumns(2)
      .ColumnName = "Error Description"
      .ColumnWidth = 467
      .FilterColumn = "error_description"
      .ColumnAlias = NGRptAlias.ceAlias_Error_Desc
      .SortOrder = 2
    End With
    With gacColumns(3)
      .ColumnName = "Record ID"
      .ColumnWidth = 93
      .FilterColumn = "source_id"
      .ColumnAlias = 207
    End With
    With gacColumns(4)
      .ColumnName = "Table Name" '-- Destination Column Name
      .ColumnWidth = 93
      .FilterColumn = "table_name"
      .ColumnAlias = NGRptAlias.ceAlias_Table_Name
    End With
    With gacColumns(5)
      .ColumnName = "Source ID"
      .ColumnWidth = -1
      .FilterColumn = "source_id"
      .DrillColumn = True
      .ColumnAlias = NGRptAlias.ceAlias_Source_ID
    End With
    With gacColumns(6)
      .ColumnName = "Report Type"
      .ColumnWidth = -1
      .ColumnType = CTColType2ColumnType.ceIgnore
      .FilterColumn = CTType2ColNo.ceRptType
      .ColumnAlias = NGRptAlias.ceAlias_Rpt_Type
    End With
    With gacColumns(7)
      .ColumnName = "Error Type"
      .ColumnWidth = -1
      .FilterColumn = "di_error_type"
      .ColumnType = CTColType2ColumnType.ceDI_ErrorType
      .ColumnAlias = NGRptAlias.ceAlias_DI_ErrorType
    End With
    ' Carries practice_id, the last selected column, with ColumnType and FilterType set to 1.
    With gacColumns(8)
      .ColumnName = "PracticeID (Hidden)"
      .ColumnWidth = -1
      .ColumnType = 1
      .FilterColumn = "practice_id"
      .ColumnAlias = 1420
      .FilterType = 1
    End With

  End Sub

End Module
