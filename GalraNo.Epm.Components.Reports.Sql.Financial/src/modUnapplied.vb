' Builds the full setup for an unapplied-transactions report in shared module-level arrays: temp
' table descriptors, 27 ordered SQL statements, filter fields, the main select and the report
' columns. The SQL creates one result temp table and fills it with the summed paid and adjustment
' amounts per posted source for three source types ('V', 'A', 'I'). It then adds names, numbers,
' amounts and dates to each row through a chain of UPDATEs, some of which read columns set by
' earlier ones. Filters and columns refer to statements by their index in gacTransTS, so the
' numbering is part of the contract. The statements are only assembled and stored here, not run.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc

Module modUnapplied
    ''' <summary>
    ''' Every call rebuilds gacTempTbls, gacTransTS, gayFilterSQLType, gacFilterFields, gcTrans and
    ''' gacColumns from scratch. Each array is erased and redimensioned, and each fill loop starts
    ''' at 1, so element 0 of every array is never assigned.
    ''' </summary>
    Public Sub NGSetupUnappliedTrans()

        Dim iCtr As Short
        Dim iColNbr As Short
        Dim sScratch As String
        ' sScratch2 holds a temp table name, not SQL text; it names the per-charge line-item table
        ' used by statements 24 to 26.
        Dim sScratch2 As String ' Scratch 2
        Dim sPostDate1 As String
        Dim sPostDate2 As String
        Dim sPracTempTblName As String
        Dim sUnappTempTblName As String
        Dim sLocTempTblName As String
        Dim sPatAmtTempTblName As String
        Dim sChgAmtTempTblName As String

        ' Keeps the year and month of the database date (format YYYYMMDD) and replaces the day
        ' with 01, giving the first day of the current month.
        sPostDate1 = Left(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
        ' The two dates become the default value of all nine date filters below, written as two
        ' quoted values joined by "and".
        sPostDate2 = MMGetReportMonthEnd(sPostDate1)

        ' Create the Temp Tables in memory
        Erase gacTempTbls

        ' Six descriptors, used at indices 1 to 6.
        ReDim gacTempTbls(6)

        For iCtr = 1 To UBound(gacTempTbls)
            gacTempTbls(iCtr) = New BelraVo
        Next

        ' Each table name comes from GetRptTempTableName with its own key. The names are spliced
        ' straight into the SQL text below, so each must work as a table name there.
        sUnappTempTblName = gcReportMisc.GetRptTempTableName("FA")
        sPracTempTblName = gcReportMisc.GetRptTempTableName("PR")
        sScratch2 = gcReportMisc.GetRptTempTableName("PA")
        sLocTempTblName = gcReportMisc.GetRptTempTableName("LA")
        sPatAmtTempTblName = gcReportMisc.GetRptTempTableName("PAMT")
        sChgAmtTempTblName = gcReportMisc.GetRptTempTableName("CAMT")

        ' Descriptors 1 and 3 to 6 share type 1 with TempTblAll True. Descriptor 2, the practice
        ' table, is the only one with type 6 and TempTblAll False. It matches filter fields 10 to
        ' 12, whose TabType is 6 and whose join text names this table.
        With gacTempTbls(1)
            .TempTblName = sUnappTempTblName
            .TempTblType = 1
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = sPracTempTblName
            .TempTblType = 6
            .TempTblAll = False
        End With

        With gacTempTbls(3)
            .TempTblName = sScratch2
            .TempTblType = 1
            .TempTblAll = True
        End With

        With gacTempTbls(4)
            .TempTblName = sLocTempTblName
            .TempTblType = 1
            .TempTblAll = True
        End With

        With gacTempTbls(5)
            .TempTblName = sPatAmtTempTblName
            .TempTblType = 1
            .TempTblAll = True
        End With

        With gacTempTbls(6)
            .TempTblName = sChgAmtTempTblName
            .TempTblType = 1
            .TempTblAll = True
        End With

        ' Must redim array before setting values
        Erase gacTransTS
        ' Statement k is stored at gacTransTS(k). The SQLStatement values on filters and columns
        ' use these indices, so inserting or reordering entries means renumbering those
        ' references. Several UPDATEs also read columns that earlier entries fill, for example 13
        ' needs guar_id from 10 to 12.
        ReDim gacTransTS(27)

        Erase gayFilterSQLType
        ' Kept the same size as gacTransTS, and the loop below sets every entry to 1.
        ReDim gayFilterSQLType(27)

        For iCtr = 1 To UBound(gacTransTS)
            gacTransTS(iCtr) = New MITAREXTransTSType
            gayFilterSQLType(iCtr) = 1
        Next

        ' Statement 1 creates the result table. The column list is wrapped between the prefix from
        ' CreateTempTableConversion and the suffix from CreateTempTableOnCommitPreserveRows.
        ' source_id is the only column declared not null, and each insert supplies it.
        sScratch = gcODBC.CreateTempTableConversion(sUnappTempTblName, Nothing) & " (practice_id char(4) null, practice_name varchar(40) null, source_id uniqueidentifier not null, source_nbr int null, type varchar(1) null, type_desc varchar(30) null, amt numeric(19,2) null, enc_rendering_name varchar(78) null, location_id uniqueidentifier, location_name varchar(40) null,guar_id uniqueidentifier NULL, guar_type char(1) null, guar_name varchar(215) null, pat_name varchar(215) null, person_id uniqueidentifier NULL , birth_date  char(8) null,charge_id uniqueidentifier NULL, chg_amt numeric(19,2) null, ins1_amt  money null, ins2_amt  money null, ins3_amt  money null ,pat_amt numeric(19,2) null,enc_copay numeric(19,2) null,lineItem_amt numeric(19,2) null,proc_dt char(8) null)" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = sScratch

        ' Statement 2 handles visit ('V') sources. It is the only insert that also stores
        ' t.person_id, which is why person_id is in the GROUP BY. The amount is sum(paid) +
        ' sum(adj) with nulls counted as 0. Example: paid 40 on one detail row and adj -15 on
        ' another gives amt 25.
        sScratch = "INSERT into " & sUnappTempTblName & "(practice_id, source_id, type, person_id, amt) "
        sScratch = sScratch & "SELECT td.practice_id, td.source_id, td.source_type, t.person_id, (sum(isnull(paid_amt,0)) + sum(isnull(adj_amt,0))) "
        sScratch = sScratch & "FROM trans_detail td, transactions t "
        ' Only posted detail rows (post_ind 'Y') whose system charge code is one of the seven
        ' gcTransMisc codes are counted. The transactions join matches on both trans_id and
        ' practice_id.
        sScratch = sScratch & "WHERE system_charge_code in ('" & gcTransMisc.mmApplVisCredit & "', '" & gcTransMisc.mmApplAccCredit & "', '" & gcTransMisc.mmUnappPay & "', " & "'" & gcTransMisc.mmUnappAdj & "', '" & gcTransMisc.mmCredit & "', '" & gcTransMisc.mmDebit & "', '" & gcTransMisc.mmETCredOffset & "' ) " & "and td.source_type = 'V' and td.post_ind = 'Y' " & "and t.trans_id = td.trans_id and t.practice_id = td.practice_id "
        ' The HAVING removes sources that net to zero. Example: paid -50 and adj 50 give 0, so no
        ' row is inserted.
        sScratch = sScratch & "GROUP BY td.practice_id, td.source_id, td.source_type,t.person_id Having (Sum(IsNull(paid_amt, 0)) + Sum(IsNull(adj_amt, 0))) <> 0 "

        gacTransTS(2).Sql = sScratch

        ' Statement 3 repeats the same aggregation for account ('A') sources, without person_id.
        ' These rows get a person_id only if statement 15 finds a match.
        sScratch = "INSERT into " & sUnappTempTblName & "(practice_id, source_id, type, amt) "
        sScratch = sScratch & "SELECT td.practice_id, td.source_id, td.source_type,(sum(isnull(paid_amt,0)) + sum(isnull(adj_amt,0))) "
        sScratch = sScratch & "FROM trans_detail td, transactions t "
        sScratch = sScratch & "WHERE system_charge_code in ('" & gcTransMisc.mmApplVisCredit & "', '" & gcTransMisc.mmApplAccCredit & "', '" & gcTransMisc.mmUnappPay & "', " & "'" & gcTransMisc.mmUnappAdj & "', '" & gcTransMisc.mmCredit & "', '" & gcTransMisc.mmDebit & "', '" & gcTransMisc.mmETCredOffset & "' ) " & "and td.source_type = 'A' and td.post_ind = 'Y' " & "and t.trans_id = td.trans_id and t.practice_id = td.practice_id "
        sScratch = sScratch & "GROUP BY td.practice_id, td.source_id, td.source_type Having (Sum(IsNull(paid_amt, 0)) + Sum(IsNull(adj_amt, 0))) <> 0 "
        gacTransTS(3).Sql = sScratch

        ' Statement 4 does the same for invoice ('I') sources.
        sScratch = "INSERT into " & sUnappTempTblName & "(practice_id, source_id, type, amt) "
        sScratch = sScratch & "SELECT td.practice_id, td.source_id, td.source_type,(sum(isnull(paid_amt,0)) + sum(isnull(adj_amt,0))) "
        sScratch = sScratch & "FROM trans_detail td, transactions t "
        sScratch = sScratch & "WHERE system_charge_code in ('" & gcTransMisc.mmApplVisCredit & "', '" & gcTransMisc.mmApplAccCredit & "', '" & gcTransMisc.mmUnappPay & "', " & "'" & gcTransMisc.mmUnappAdj & "', '" & gcTransMisc.mmCredit & "', '" & gcTransMisc.mmDebit & "', '" & gcTransMisc.mmETCredOffset & "' ) " & "and td.source_type = 'I' and td.post_ind = 'Y' " & "and t.trans_id = td.trans_id and t.practice_id = td.practice_id "
        sScratch = sScratch & "GROUP BY td.practice_id, td.source_id, td.source_type Having (Sum(IsNull(paid_amt, 0)) + Sum(IsNull(adj_amt, 0))) <> 0 "
        gacTransTS(4).Sql = sScratch
        'Now fill the additional fields

        sScratch = "UPDATE " & sUnappTempTblName & " "
        ' Statement 5 fills the source type description and practice name for every row. The SET
        ' assignments are separated by '~' instead of commas, and '~' is passed with the text to
        ' OracleUpdateStatementConversion. Every UPDATE below goes through the same call.
        sScratch = sScratch & "SET type_desc = ct.description~ practice_name = pr.practice_name FROM code_tables ct, practice pr WHERE type = ct.code and ct.code_type = 'sys_source' and " & sUnappTempTblName & ".practice_id = pr.practice_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(5).Sql = sScratch

        ' Statement 6 applies only to 'V' rows. The left outer join keeps visits that have no
        ' rendering provider, so source_nbr and location_id are still set for them. The name is
        ' built as last, ", ", first, " ", middle, using the operator from GetDBConcat, and
        ' missing parts become ''.
        sScratch = "UPDATE " & sUnappTempTblName & " " & "SET enc_rendering_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'')~ source_nbr = pe.enc_nbr~ location_id = pe.location_id FROM patient_encounter pe left outer join provider_mstr pm on pe.rendering_provider_id = pm.provider_id WHERE " & sUnappTempTblName & ".practice_id = pe.practice_id  and " & sUnappTempTblName & ".source_id = pe.enc_id  and " & sUnappTempTblName & ".type = 'V' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(6).Sql = sScratch

        ' Statement 7 sets the invoice number for 'I' rows.
        sScratch = "UPDATE " & sUnappTempTblName & " " & "SET source_nbr = i.invoice_nbr FROM invoices i WHERE " & sUnappTempTblName & ".practice_id = i.practice_id  and " & sUnappTempTblName & ".source_id = i.invoice_id  and " & sUnappTempTblName & ".type = 'I' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(7).Sql = sScratch

        ' Statement 8 sets the account number for rows of type 'A' or 'B'. Of the inserts above,
        ' only 'A' rows exist.
        sScratch = "UPDATE " & sUnappTempTblName & " " & "SET source_nbr = a.acct_nbr FROM accounts a WHERE " & sUnappTempTblName & ".practice_id = a.practice_id  and " & sUnappTempTblName & ".source_id = a.acct_id  and (" & sUnappTempTblName & ".type = 'A' or " & sUnappTempTblName & ".type = 'B') "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(8).Sql = sScratch

        ' Statement 9 matches on location_id, which only statement 6 sets, so only visit rows
        ' receive a location name.
        sScratch = "UPDATE " & sUnappTempTblName & " " & "SET location_name = lm.location_name FROM location_mstr lm WHERE " & sUnappTempTblName & ".location_id = lm.location_id "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(9).Sql = sScratch

        ' Statements 10 to 12 set guar_id and guar_type by source type: accounts directly for 'A'
        ' (statement 10), the encounter for 'V' (statement 11), and for 'I' the account reached
        ' through the invoice (statement 12).
        sScratch = "UPDATE " & sUnappTempTblName & " " & "SET guar_id = acc.guar_id, guar_type = acc.guar_type FROM accounts acc WHERE " & sUnappTempTblName & ".source_id = acc.acct_id and " & sUnappTempTblName & ".type = 'A'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(10).Sql = sScratch
        sScratch = "UPDATE " & sUnappTempTblName & " " & "SET guar_id = enc.guar_id, guar_type = enc.guar_type  FROM patient_encounter enc WHERE " & sUnappTempTblName & ".source_id = enc.enc_id and " & sUnappTempTblName & ".type = 'V'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(11).Sql = sScratch

        ' Here the result table is joined a second time under the alias temptable, to reach
        ' invoice rows through their source_id.
        sScratch = "UPDATE " & sUnappTempTblName & " " & "SET guar_id = acc.guar_id, guar_type = acc.guar_type  FROM accounts acc inner join invoices inv on acc.acct_id = inv.acct_id, " & sUnappTempTblName & " temptable where inv.invoice_id = temptable.source_id and temptable.type = 'I'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(12).Sql = sScratch

        ' Statement 13 builds the guarantor name from person as "last, first middle". When the
        ' GetDBIsNotBlankOrNull test on nickname passes, " (nickname)" is appended after the
        ' middle name.
        sScratch = "UPDATE " & sUnappTempTblName & " " & "SET guar_name = isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' '  " & gcODBC.GetDBConcat() & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') end " & "FROM person per WHERE " & sUnappTempTblName & ".guar_id = per.person_id"

        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(13).Sql = sScratch

        ' Statement 14 also writes guar_name, matching guar_id against employer_mstr instead of
        ' person. A row takes its name from whichever of the two tables holds its guar_id.
        sScratch = "UPDATE " & sUnappTempTblName & " " & "SET guar_name = isnull(emp.name ,'') FROM employer_mstr emp WHERE " & sUnappTempTblName & ".guar_id = emp.employer_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(14).Sql = sScratch

        ' Statement 15 sets person_id for every row whose guar_id matches a patient's guar_id.
        ' This includes visit rows whose person_id was already set by statement 2.
        sScratch = "UPDATE " & sUnappTempTblName & " " & "SET person_id = pat.person_id FROM patient pat WHERE " & sUnappTempTblName & ".guar_id = pat.guar_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(15).Sql = sScratch

        ' Statement 16 uses the same name format as statement 13, applied to person_id, and also
        ' copies the date of birth into birth_date.
        sScratch = "UPDATE " & sUnappTempTblName & " " & "SET pat_name = isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' '  " & gcODBC.GetDBConcat() & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') end,birth_date = per.date_of_birth " & "FROM person per WHERE " & sUnappTempTblName & ".person_id = per.person_id"

        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(16).Sql = sScratch

        ' Statement 17 sets charge_id from trans_detail by source_id alone.
        sScratch = "UPDATE " & sUnappTempTblName & " " & "SET charge_id = td.charge_id FROM trans_detail td WHERE " & sUnappTempTblName & ".source_id = td.source_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(17).Sql = sScratch


        ' Statement 18 uses a correlated subquery. A source with no charges gets a null chg_amt,
        ' because SUM over no rows is null.
        sScratch = "UPDATE " & sUnappTempTblName & " " & "SET chg_amt = (select Sum(ISNULL(amt,0)) FROM charges ch WHERE " & sUnappTempTblName & ".source_id = ch.source_id)"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(18).Sql = sScratch

        ' Statement 19 sums the three cob amounts per source_id in one derived table and sets all
        ' three insurance columns at once. Sources without charges keep nulls.
        sScratch = "UPDATE " & sUnappTempTblName & " " & "set ins1_amt = sum_ins1, ins2_amt = sum_ins2, ins3_amt = sum_ins3 " & " from (select source_id, Sum(ISNULL(ch.cob1_amt,0)) as sum_ins1, Sum(ISNULL(ch.cob2_amt,0)) as sum_ins2, " & " Sum(ISNULL(ch.cob3_amt,0)) as sum_ins3 FROM charges ch group by source_id) temp WHERE " & sUnappTempTblName & ".source_id = temp.source_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(19).Sql = sScratch

        ' Statements 20 to 22 create a per-source table of summed patient amounts, fill it from
        ' charges grouped by source_id, and copy the sum into pat_amt.
        sScratch = gcODBC.CreateTempTableConversion(sPatAmtTempTblName, Nothing) & " (source_id uniqueidentifier not null, patamt numeric(19,2) null)" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(20).Sql = sScratch

        sScratch = "INSERT into " & sPatAmtTempTblName & "(source_id,patamt) "
        sScratch = sScratch & "SELECT c.source_id,sum(isnull( pat_amt,0)) "
        sScratch = sScratch & " FROM charges c "
        sScratch = sScratch & " group by source_id "
        gacTransTS(21).Sql = sScratch


        ' A source present in the sums table with a null total gets 0. A source with no row there
        ' keeps a null pat_amt.
        sScratch = "UPDATE " & sUnappTempTblName & " " & "SET pat_amt = isnull(patamt,0)  From " & sPatAmtTempTblName & " where " & sUnappTempTblName & ".source_id = " & sPatAmtTempTblName & ".source_id "

        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(22).Sql = sScratch

        ' Statement 23 matches source_id against encounter_payer.enc_id, so only rows whose source
        ' is an encounter can get a copay.
        sScratch = "UPDATE " & sUnappTempTblName & " " & "SET enc_copay = ep.encounter_copay_amt FROM encounter_payer ep WHERE " & sUnappTempTblName & ".source_id = ep.enc_id"

        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(23).Sql = sScratch

        ' Statements 24 to 26 compute an amount per charge and roll it up per source. Statement 24
        ' creates the per-charge table named by sScratch2.
        sScratch = gcODBC.CreateTempTableConversion(sScratch2, Nothing) & " (practice_id char(4) null, charge_id uniqueidentifier not null, source_id uniqueidentifier not null, line_item_amt numeric(19,2) null)" & gcODBC.CreateTempTableOnCommitPreserveRows()


        gacTransTS(24).Sql = sScratch

        sScratch = "INSERT into " & sScratch2 & "(practice_id, charge_id, source_id,line_item_amt) "
        ' The left join keeps charges that have no posted detail, and for those the result is just
        ' the charge amount. Example: amt 100 with posted paid -60 and adj -10 gives 30.
        sScratch = sScratch & "SELECT vc.practice_id , vc.charge_id , vc.source_id, ISNULL(vc.amt,0) + ISNULL(SUM(td.paid_amt),0) + ISNULL(SUM(td.adj_amt),0)"

        'unapplied amt = amt + (debit + credit)


        sScratch = sScratch & "from   charges vc LEFT JOIN trans_detail td ON (vc.source_id = td.source_id and vc.charge_id = td.charge_id and td.post_ind = 'Y') "
        sScratch = sScratch & "Group BY vc.practice_id, vc.charge_id, vc.source_id, vc.amt"

        gacTransTS(25).Sql = sScratch

        ' Statement 26 adds up the per-charge amounts for each source. A source with no charges
        ' gets null.
        sScratch = "UPDATE " & sUnappTempTblName & " " & "SET lineItem_amt = (select Sum(ISNULL(ch.line_item_amt,0)) FROM " & sScratch2 & " ch WHERE " & sUnappTempTblName & ".source_id = ch.source_id)"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(26).Sql = sScratch

        ' Statement 27 copies closing_date from transactions into proc_dt. Closing_date is the
        ' same column the Process Date filters use.
        sScratch = "UPDATE " & sUnappTempTblName & " " & "SET proc_dt = t.closing_date FROM transactions t " & "WHERE " & sUnappTempTblName & ".source_id = t.source_id "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(27).Sql = sScratch

        Erase gacFilterFields
        ' Filters 1 to 9 are Post, Process and Tran Date filters, each defined once for
        ' SQLStatement 2, 3 and 4. Those are the three inserts, which alias transactions as t and
        ' trans_detail as td. Filters 10 to 12 are the practice filters.
        ReDim gacFilterFields(12)

        For iCtr = 1 To UBound(gacFilterFields)
            gacFilterFields(iCtr) = New MITAREXRptFilterFields
        Next

        'We need ability to filter on Post Date and Tran Date on the Trans table
        With gacFilterFields(1)
            .SQLInfo = " t.post_date " ' Actual trans table column
            .DataType = 1 ' Unique Identifier, char or varchar
            .FormatString = "YYYYMMDD"
            ' The default is already quoted and joined with "and", so both dates must stay in
            ' YYYYMMDD form to match FormatString.
            .DefaultData = "'" & sPostDate1 & "' and '" & sPostDate2 & "'"
            .CaptionInfo = "Post Date" ' Users see this
            .SQLStatement = 2          ' Visit Billing
            .DateType = 20
            .IncludeFilter = False
        End With

        With gacFilterFields(2)
            .SQLInfo = " t.post_date " ' Actual trans table column
            .DataType = 1 ' Unique Identifier, char or varchar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sPostDate1 & "' and '" & sPostDate2 & "'"
            .CaptionInfo = "Post Date" ' Users see this
            ' SQLStatement 3 ties this copy to the account ('A') insert, and 4 (below) to the
            ' invoice ('I') insert.
            .SQLStatement = 3
            .DateType = 20
            .IncludeFilter = False
        End With

        With gacFilterFields(3)
            .SQLInfo = " t.post_date " ' Actual trans table column
            .DataType = 1 ' Unique Identifier, char or varchar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sPostDate1 & "' and '" & sPostDate2 & "'"
            .CaptionInfo = "Post Date" ' Users see this
            .SQLStatement = 4
            .DateType = 20
            .IncludeFilter = False
        End With

        With gacFilterFields(4)
            ' Same pattern as the post date filters, on closing_date.
            .SQLInfo = " t.closing_date " ' Actual trans table column
            .DataType = 1 ' Unique Identifier, char or varchar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sPostDate1 & "' and '" & sPostDate2 & "'"
            .CaptionInfo = "Process Date" ' Users see this
            .SQLStatement = 2             ' Visit Billing
            .DateType = 20
            .IncludeFilter = False
        End With

        With gacFilterFields(5)
            .SQLInfo = " t.closing_date " ' Actual trans table column
            .DataType = 1 ' Unique Identifier, char or varchar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sPostDate1 & "' and '" & sPostDate2 & "'"
            .CaptionInfo = "Process Date" ' Users see this
            .SQLStatement = 3
            .DateType = 20
            .IncludeFilter = False
        End With

        With gacFilterFields(6)
            .SQLInfo = " t.closing_date " ' Actual trans table column
            .DataType = 1 ' Unique Identifier, char or varchar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sPostDate1 & "' and '" & sPostDate2 & "'"
            .CaptionInfo = "Process Date" ' Users see this
            .SQLStatement = 4
            .DateType = 20
            .IncludeFilter = False
        End With

        With gacFilterFields(7)
            ' Same pattern again, on tran_date.
            .SQLInfo = " t.tran_date " ' Actual trans table column
            .DataType = 1 ' Unique Identifier, char or varchar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sPostDate1 & "' and '" & sPostDate2 & "'"
            .CaptionInfo = "Tran Date" ' Users see this
            .SQLStatement = 2          ' Visit Billing
            .DateType = 20
            .IncludeFilter = False
        End With

        With gacFilterFields(8)
            .SQLInfo = " t.tran_date " ' Actual trans table column
            .DataType = 1 ' Unique Identifier, char or varchar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sPostDate1 & "' and '" & sPostDate2 & "'"
            .CaptionInfo = "Tran Date" ' Users see this
            .SQLStatement = 3
            .DateType = 20
            .IncludeFilter = False
        End With

        With gacFilterFields(9)
            .SQLInfo = " t.tran_date " ' Actual trans table column
            .DataType = 1 ' Unique Identifier, char or varchar
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sPostDate1 & "' and '" & sPostDate2 & "'"
            .CaptionInfo = "Tran Date" ' Users see this
            .SQLStatement = 4
            .DateType = 20
            .IncludeFilter = False
        End With

        ' Each practice filter adds a join condition on td.practice_id to the practice temp table,
        ' one per insert statement. Unlike the date filters, they have IncludeFilter True.
        With gacFilterFields(10)
            .DataType = 21
            .TabType = 6
            .SQLStatement = 2
            .TempTableSQL = "AND td.practice_id = " & sPracTempTblName & ".practice_id"
            .IncludeFilter = True
        End With

        With gacFilterFields(11)
            .DataType = 21
            .TabType = 6
            .SQLStatement = 3
            .TempTableSQL = "AND td.practice_id = " & sPracTempTblName & ".practice_id"
            .IncludeFilter = True
        End With

        With gacFilterFields(12)
            .DataType = 21
            .TabType = 6
            .SQLStatement = 4
            .TempTableSQL = "AND td.practice_id = " & sPracTempTblName & ".practice_id"
            .IncludeFilter = True
        End With

        'VISIT - Patient Billing - Unapplied Trans
        gcTrans = New MITAREXTransType
        ' The final select reads only the result table, ordered by practice name, then source,
        ' then location.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sUnappTempTblName
            .Columns = "practice_name, location_name, source_nbr, enc_rendering_name, type_desc, amt, guar_name, pat_name, birth_date, chg_amt, ins1_amt, ins2_amt,ins3_amt,pat_amt,enc_copay,line_item_amt,process_date, practice_id, type, source_id "
            .OrderBy = "order by practice_name, source_id, location_id"
        End With
        Erase gacColumns
        ' Exactly 22 column definitions follow, one for each slot from 1 to 22.
        ReDim gacColumns(22)
        For iCtr = 1 To UBound(gacColumns)
            gacColumns(iCtr) = New MITAREXReportColumns
        Next


        ' iColNbr is incremented before each block, so a column's position is set by the order of
        ' the blocks. Moving a block changes the column order. SQLStatement strings on columns
        ' list the gacTransTS indices that fill that column, comma-separated.
        iColNbr = 1
        With gacColumns(iColNbr)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = 4
            .ColumnAlias = 1
        End With

        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .FilterColumn = "location_name"
            .SortOrder = 2
            .ColumnAlias = 73
            .FilterType = 1
            ' Location name is filled only by statement 9.
            .SQLStatement = "9"
        End With

        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "Guar Name"
            .ColumnWidth = 53
            .FilterColumn = "guar_name"
            .ColumnAlign = 2
            .ColumnAlias = 3
            .FilterType = 6
            ' Both statements 13 and 14 write guar_name, so both are listed.
            .SQLStatement = "13,14"
        End With

        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "Pat Name"
            .ColumnWidth = 106
            .FilterColumn = "pat_name"
            .ColumnAlign = 2
            .ColumnAlias = 94
            .FilterType = 6
            ' Patient name and birth date (below) both come from statement 16.
            .SQLStatement = "16"
        End With

        iColNbr = iColNbr + 1

        With gacColumns(iColNbr)
            .ColumnName = "Birth Dt"
            .FilterColumn = "birth_date"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FormatCol = 13 ' gsDateFormat
            .ColumnAlias = 97
            .FilterType = 2
            .SQLStatement = "16"
        End With

        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "E/I/A/B"
            .ColumnWidth = 36
            .FilterColumn = "source_nbr"
            ' Statement 7 fills the number for invoices and statement 8 for accounts.
            .SQLStatement = "7,8"
            .ColumnAlias = 91
            .ColumnAlign = 2
        End With


        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "Enc Rendering"
            .ColumnWidth = 0
            .FilterColumn = "enc_rendering_name"
            ' The EmptyText value is shown when enc_rendering_name is empty.
            .EmptyText = "<No Rendering>"
            .ColumnAlias = 157
        End With

        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "Src Type"
            .ColumnWidth = 53
            .FilterColumn = "type_desc"
            ' ColumnWidth is assigned twice here, and the later value 0 is the one kept. Several
            ' amount columns below follow the same pattern.
            .ColumnWidth = 0
            .SortOrder = 2
            ' Source type description is the grouping column and shares SortOrder 2 with Loc Name.
            .ColumnGroupBy = True
            .ColumnAlias = 93
        End With

        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "Unappld Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            ' Only this column has subtotals and a report total. It lists no SQLStatement because
            ' amt is set by inserts 2 to 4.
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "amt"
            .FormatCol = 11 ' gsAmountFormat
            .ColumnAlias = 25
        End With


        'charges
        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "Chg Amt"
            .ColumnWidth = 53
            .FilterColumn = "chg_amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .ColumnAlias = 125
            .FilterType = 5
            ' Charge amount comes from statement 18.
            .SQLStatement = "18"
        End With

        'Ins1_Amt
        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "Ins1 Amt"
            .ColumnWidth = 53
            .FilterColumn = "ins1_amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .ColumnAlias = 2009
            .FilterType = 5
            ' All three insurance columns point to statement 19, the one UPDATE that sets them
            ' together.
            .SQLStatement = "19"
        End With

        'Ins2_Amt
        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "Ins2 Amt"
            .ColumnWidth = 53
            .FilterColumn = "ins2_amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .ColumnAlias = 2010
            .FilterType = 5
            .SQLStatement = "19"
        End With


        'Ins3_Amt
        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "Ins3 Amt"
            .ColumnWidth = 53
            .FilterColumn = "ins3_amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .ColumnAlias = 2011
            .FilterType = 5
            .SQLStatement = "19"
        End With


        'Pat_Amt
        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "Pat Amt"
            .ColumnWidth = 53
            .FilterColumn = "pat_amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .ColumnAlias = 21
            .FilterType = 5
            ' Patient amount is copied into the result table by statement 22.
            .SQLStatement = "22"
        End With

        'Enc_Copay
        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "Enc Copay"
            .ColumnWidth = 53
            .FilterColumn = "enc_copay"
            .ColumnAlign = 2
            .ColumnWidth = 0
            .ColumnAlias = 3238
            .FilterType = 5
            ' Copay comes from statement 23.
            .SQLStatement = "23"
        End With

        'Line_Item_Amount
        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "Ln Itm Amt"
            .ColumnWidth = 53
            .FilterColumn = "lineItem_amt"
            .ColumnAlign = 2
            .ColumnWidth = 0
            .ColumnAlias = 124
            .FilterType = 5
            .SQLStatement = "30"
        End With

        'Process_Date
        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "Proc Dt"
            .ColumnWidth = 53
            .FilterColumn = "proc_dt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FormatCol = 13 ' gsDateFormat
            .ColumnAlias = 89
            .FilterType = 2
            .SQLStatement = "31"
        End With


        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "Prac ID"
            ' Width -1 is used only by the last five columns, which carry ids and codes rather
            ' than display text.
            .ColumnWidth = -1
            .ColumnType = 1
            .FilterColumn = "practice_id"
            .ColumnAlias = 68
        End With

        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "Source Type"
            .ColumnWidth = -1
            .FilterColumn = "type"
            .ColumnType = 2
            .ColumnAlias = 419
        End With

        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "PersonID"
            .ColumnWidth = -1
            .ColumnType = 7
            .FilterColumn = "person_id"
            .ColumnAlias = 205
            .FilterType = 1
        End With

        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "Source id"
            .ColumnWidth = -1
            .FilterColumn = "source_id"
            .ColumnType = 6
            ' This is the only column with DrillColumn set; it is keyed by source_id.
            .DrillColumn = True
            .ColumnAlias = 207
        End With


        iColNbr = iColNbr + 1
        With gacColumns(iColNbr)
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 32
            .FilterColumn = "location_id"
            ' Location id exists only on visit rows, because only statement 6 sets it.
            .ColumnAlias = 1355
            .FilterType = 1
        End With


    End Sub
End Module
