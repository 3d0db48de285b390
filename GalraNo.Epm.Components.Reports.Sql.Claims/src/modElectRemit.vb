' Builds, without running any of it, the full definition of an electronic-remittance report and
' leaves it in module-level globals: one temp-table descriptor, five SQL statements, a select
' description and a column layout in entries 1 to 55. The statements must run in array order:
' create the report temp table, copy rows from the caller's table into it, fill practice names,
' then overwrite status text for rows awaiting approval. The select in gcTrans then reads the
' finished table sorted by file, check and patient. gacColumns maps each selected column to its
' heading, width, grouping, totals and filter behaviour. Each array is set to Nothing and
' re-dimensioned first, so any earlier report setup is dropped.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security

''' <summary>
''' Holds only the setup routine; its results go into shared globals (gacTempTbls, gacTransTS,
''' gayFilterSQLType, gcTrans, gacColumns) rather than being returned.
''' </summary>
Module modElectRemit

    '************************************************************************************************
    'Routine Title:     NGSetupElectRemitList                  
    '
    '
    'Description:       Set up the required structures to create the temp tables for Elec Remit Ltr
    '
    ' Parameters:       sTitle - name of the report
    '                   sTempTable - name of the temp table the report data is copied from
    '
    '************************************************************************************************
    Public Sub NGSetupElectRemitList(ByRef sTitle As String, ByRef sTempTable As String)

        ' The routine only assigns SQL text and settings and runs none of the statements it
        ' builds; sTempTable is read once, as the FROM source of the copy statement.
        Dim sDateFrom As String
        Dim sDateTo As String
        Dim i As Short
        Dim sSQL As String

        ' Determine the date range
        sDateFrom = String.Concat(Left(gcODBC.DBGetDateTime("YYYYMMDD"), 6), "01")
        sDateTo = gcODBC.DBGetDateTime("YYYYMMDD")

        ' Determine if any temp table is required before the standard REPORTS temp table is created
        gacTempTbls = Nothing
        ' ReDim(1) creates slots 0 and 1, but the loop below fills only slot 1, so the descriptor
        ' list is used from index 1 and slot 0 stays Nothing.
        ReDim gacTempTbls(1)

        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo()
        Next i

        ' Create REPORTS temp table and set the variables needed to create the temp table
        Dim sTempTableTrans As String = gcReportMisc.GetRptTempTableName("FC")

        ' The generated name goes into descriptor 1 and is reused in every statement below, so the
        ' create, insert, updates and final select all target the same table.
        With gacTempTbls(1)
            .TempTblName = sTempTableTrans
            .TempTblType = 1
            .TempTblAll = True
        End With

        ' Dimension arrays for the number of transaction statements that will be required
        gacTransTS = Nothing
        ' Five statements are needed, one per step and in the order they must run: 1 creates the
        ' table, 2 copies the source rows, 3 fills practice_name, and 4 and 5 rewrite status text
        ' for approval types 'C' and 'H'; all the updates depend on rows that step 2 inserts.
        ReDim gacTransTS(5)
        ' Dimension the array for the number of filters that will be required
        gayFilterSQLType = Nothing
        ' Sized to match gacTransTS so each statement index has its own entry; the loop below sets
        ' every entry to 1.
        ReDim gayFilterSQLType(5)

        ' Initialize the transaction statement type array
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = 1
        Next i

        ' Create the temp table
        sSQL = gcODBC.CreateTempTableConversion(sTempTableTrans, Nothing) & " ("
        sSQL = sSQL & "practice_id char(4) "
        sSQL = sSQL & ", practice_name varchar(50) "
        sSQL = sSQL & ", dos_file_name char(255) "
        sSQL = sSQL & ", era_file char(10) "
        sSQL = sSQL & ", era_batch char(36) "
        sSQL = sSQL & ", era_check_nbr char(61) "
        sSQL = sSQL & ", era_claim char(17) "
        sSQL = sSQL & ", era_enc_nbr char(12) "
        sSQL = sSQL & ", service_date char(8) "
        sSQL = sSQL & ", era_cpt4 char(12) "
        ' Money columns use numeric(19,2), an exact decimal type with two places, so the subtotals
        ' and report totals set up below add exact cent values.
        sSQL = sSQL & ", era_charge_amt numeric(19,2) "
        sSQL = sSQL & ", era_paid_amt numeric(19,2) "
        sSQL = sSQL & ", era_adj_amt numeric(19,2) "
        sSQL = sSQL & ", posted_status char(30) "
        ' 195 characters leaves room for the fixed approval messages that statements 4 and 5 write
        ' into this column.
        sSQL = sSQL & ", era_desc_150 char(195) "
        sSQL = sSQL & ", user_id integer "
        sSQL = sSQL & ", mod1 char(2) "
        sSQL = sSQL & ", mod2 char(2) "
        sSQL = sSQL & ", patient_first varchar(60) "
        sSQL = sSQL & ", patient_middle varchar(25) "
        sSQL = sSQL & ", patient_last varchar(60) "
        sSQL = sSQL & ", patient_deductible numeric(19,2) "
        sSQL = sSQL & ", charge_allowed numeric(19,2) "
        sSQL = sSQL & ", disallowed_amt numeric(19,2) "
        sSQL = sSQL & ", trans_detail_status_desc char(40) "
        sSQL = sSQL & ", reason_code_desc char(1000) "
        ' Holds a GUID rather than text; report column 28 uses it as the drill column.
        sSQL = sSQL & ", enc_id uniqueidentifier "
        sSQL = sSQL & ", contract_allwd_amt numeric(19,2)"
        sSQL = sSQL & ", allowed_amt numeric(19,2) "
        sSQL = sSQL & ", payer_id char(36) "
        sSQL = sSQL & ", payer_name char(40) "
        sSQL = sSQL & ", additional_payee char(25) "
        sSQL = sSQL & ", claim_status_code char(20) "
        sSQL = sSQL & ", rendering_prvdr char(150) "
        sSQL = sSQL & ", policy_nbr char(80) "
        sSQL = sSQL & ", coins_amt numeric(19,2) "
        sSQL = sSQL & ", orig_cmp_supp_cod char(12) "
        sSQL = sSQL & ", payee_name char(40)"
        sSQL = sSQL & ", patient_respons numeric(19,2) "
        sSQL = sSQL & ", claim_pd_amt numeric(19,2) "
        sSQL = sSQL & ", remark_codes char(1000) "
        sSQL = sSQL & ", alt_adj_amt numeric(19,2) "
        sSQL = sSQL & ", alt_adj_reason_code_desc char(1000) "
        sSQL = sSQL & ", late_filing_amt numeric(19,2) "
        sSQL = sSQL & ", adjudication_code char(100) "
        sSQL = sSQL & ", per_information char(30) "
        sSQL = sSQL & ", npi char(10) "
        sSQL = sSQL & ", apg_amt varchar(100) "
        sSQL = sSQL & ", apg_qty varchar(100) "
        sSQL = sSQL & ", cvg_exp_date char(8) "
        sSQL = sSQL & ", cntr_plan_id varchar(50) "
        sSQL = sSQL & ", bundle_code varchar(15) "
        sSQL = sSQL & ", trans_approv_type char(1) "
        sSQL = sSQL & ", bbp_processed_files varchar(255) "
        sSQL = sSQL & ", bs_desc varchar(225) "
        sSQL = sSQL & ", cagc_carc char(255) "
        sSQL = sSQL & ", carc_desc varchar(1000) "
        sSQL = sSQL & ", rarc char(255) "
        sSQL = sSQL & ", rarc_desc varchar(1000) "
        sSQL = sSQL & ", bs_not_found varchar(255) "
        sSQL = sSQL & ", discrepancy_adj_amt numeric(19,2) "

        ' The on-commit clause goes after the closing parenthesis and keeps rows in the temp table
        ' across commits, so the later updates and the select still see what the insert wrote.
        sSQL = sSQL & ")" & gcODBC.CreateTempTableOnCommitPreserveRows

        ' create temp table
        gacTransTS(1).Sql = sSQL

        ' Insert into the report temp table
        sSQL = "INSERT into " & sTempTableTrans & "(practice_id, dos_file_name, era_file, era_batch, era_check_nbr, era_claim, era_enc_nbr, service_date, era_cpt4, mod1, mod2, era_charge_amt, era_paid_amt, era_adj_amt, posted_status, era_desc_150, user_id, patient_first, patient_middle, patient_last, patient_deductible, charge_allowed, disallowed_amt, trans_detail_status_desc, reason_code_desc, enc_id, contract_allwd_amt,  allowed_amt , payer_id , payer_name, additional_payee , claim_status_code, rendering_prvdr, policy_nbr, coins_amt, orig_cmp_supp_cod, payee_name,  patient_respons, claim_pd_amt, remark_codes, alt_adj_amt, alt_adj_reason_code_desc, late_filing_amt, adjudication_code, per_information, npi, apg_amt, apg_qty, cvg_exp_date,cntr_plan_id, bundle_code, trans_approv_type, bbp_processed_files, bs_desc, cagc_carc, carc_desc, rarc, rarc_desc, bs_not_found, discrepancy_adj_amt ) "
        ' The insert names its columns explicitly, so their order need not follow the CREATE (mod1
        ' and mod2 sit in different places), but this SELECT list must keep the same order as the
        ' insert list and the source table must supply every column named; practice_name is left
        ' out because statement 3 fills it.
        sSQL = sSQL & "SELECT practice_id, dos_file_name, era_file, era_batch, era_check_nbr, era_claim, era_enc_nbr, service_date, era_cpt4, mod1, mod2, era_charge_amt, era_paid_amt, era_adj_amt, posted_status, era_desc_150, user_id, patient_first, patient_middle, patient_last, patient_deductible, charge_allowed, disallowed_amt, trans_detail_status_desc, reason_code_desc, enc_id, contract_allwd_amt,  allowed_amt , payer_id , payer_name, additional_payee , claim_status_code, rendering_prvdr, policy_nbr, coins_amt, orig_cmp_supp_cod, payee_name,  patient_respons, claim_pd_amt, remark_codes, alt_adj_amt, alt_adj_reason_code_desc, late_filing_amt, adjudication_code, per_information, npi, apg_amt, apg_qty, cvg_exp_date,cntr_plan_id, bundle_code, trans_approv_type, bbp_processed_files, bs_desc, cagc_carc, carc_desc, rarc, rarc_desc, bs_not_found, discrepancy_adj_amt "
        ' sTempTable is concatenated into the SQL as given, so it must be a table name that
        ' resolves on the connected database.
        sSQL = sSQL & "FROM " & sTempTable
        gacTransTS(2).Sql = sSQL

        ' Add the practice name and description to the record
        sSQL = "UPDATE " & sTempTableTrans & " "
        ' Only rows whose practice_id matches a practice row are updated; any other row keeps a
        ' null practice_name, since the insert does not set it.
        sSQL = sSQL & "SET practice_name = pr.practice_name "
        sSQL = sSQL & "FROM practice pr "
        sSQL = sSQL & "WHERE " & sTempTableTrans & ".practice_id = pr.practice_id"
        ' The UPDATE ... FROM join text is passed through gcODBC's OracleUpdateStatementConversion
        ' with "~" before it is stored, so statement 3 holds the converted form rather than the
        ' raw join.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(3).Sql = sSQL

        sSQL = "UPDATE " & sTempTableTrans & " "
        ' The date is fixed as eight YYYYMMDD digits when this routine runs, not when the
        ' statement executes. 'Pending (TRAH - ' is 16 characters, plus 8 digits and ')' gives 25,
        ' which fits posted_status char(30).
        sSQL = sSQL & "SET era_desc_150 = 'Transaction has created an approval task and carved out to TRAH batch.', posted_status = 'Pending (TRAH - " & gcODBC.DBGetDateTime("YYYYMMDD") & ")' "
        sSQL = sSQL & "FROM practice pr "
        ' The join to practice limits this update to rows whose practice_id matched, so a 'C' row
        ' with an unknown practice keeps the description and status copied from the source.
        sSQL = sSQL & "WHERE " & sTempTableTrans & ".practice_id = pr.practice_id and trans_approv_type = 'C'"
        gacTransTS(4).Sql = sSQL

        sSQL = "UPDATE " & sTempTableTrans & " "
        ' 'H' rows get a plain 'Pending' status and a different message; rows with any other
        ' approval type, or a null one, keep their copied values because the equality test fails
        ' for them.
        sSQL = sSQL & "SET era_desc_150 = 'Transaction has created an approval task and is now pending completion.', posted_status = 'Pending' "
        sSQL = sSQL & "FROM practice pr "
        sSQL = sSQL & "WHERE " & sTempTableTrans & ".practice_id = pr.practice_id and trans_approv_type = 'H'"
        ' Statements 4 and 5 touch disjoint rows, one requiring 'C' and the other 'H', so swapping
        ' them would not change the result, but both must follow statement 2.
        gacTransTS(5).Sql = sSQL

        ' Select the records from the temp table
        gcTrans = New MITAREXTransType
        ' Init runs before any property is assigned, so nothing it sets can overwrite the report
        ' settings that follow.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTempTableTrans
            ' era_file, era_batch, user_id and trans_approv_type are not selected; era_file is
            ' still used by the ORDER BY, and trans_approv_type only by statements 4 and 5.
            .Columns = "dos_file_name, practice_name, era_check_nbr, posted_status, patient_first, patient_middle, patient_last, era_claim, era_enc_nbr, service_date, era_cpt4, mod1, mod2, era_charge_amt, era_paid_amt, era_adj_amt, patient_deductible, disallowed_amt, charge_allowed, contract_allwd_amt,allowed_amt , coins_amt, patient_respons, claim_pd_amt, era_desc_150,trans_detail_status_desc, reason_code_desc,  enc_id, payer_id , payer_name, additional_payee , claim_status_code, rendering_prvdr, policy_nbr,  orig_cmp_supp_cod, payee_name, remark_codes, alt_adj_amt, alt_adj_reason_code_desc,  late_filing_amt, adjudication_code, per_information, npi, apg_amt, apg_qty, cvg_exp_date,cntr_plan_id, bundle_code, bbp_processed_files, bs_desc, cagc_carc, carc_desc, rarc, rarc_desc, bs_not_found, discrepancy_adj_amt "
            ' Rows sort by era_file first, then check number and posted status, then patient last,
            ' first and middle name, then claim and encounter, so one patient's lines on one check
            ' stay together.
            .OrderBy = "order by era_file, era_check_nbr, posted_status, patient_last, patient_first, patient_middle, era_claim, era_enc_nbr"
            ' Indexes 5 and 8 line up with report columns 5 (patient name) and 8 (service date),
            ' which set the same codes 16 and 13 on their own FormatCol.
            .FormatCol(5) = 16
            .FormatCol(8) = 13
        End With

        ' Initialize the report columns array
        gacColumns = Nothing
        ' Entries 1 to 55 are filled below. Adding a report column means raising this bound, and
        ' the column must also appear in the CREATE, INSERT and select lists above.
        ReDim gacColumns(55)

        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New MITAREXReportColumns
            ' FilterType 6 is the starting value for every entry. The totalled amount columns
            ' below switch to 5, and only the two date columns, 8 and 45, switch to 2.
            gacColumns(i).FilterType = 6
        Next i

        ' Page Break is set by any column with ColumnGroupBy = True.  If there are no breaks then set Page Break to 0 on one of the columns.

        ' Set up the report fields, the sql column is the column in the reports temp table. The filter column is the actual
        ' column name in other atables in the database.  The filter column is also the column where the value in the
        ' ReportColumn record will be set.
        With gacColumns(1)
            ' Columns 1 to 6 are the only group-by columns and carry SortOrder 1 to 6, so grouping
            ' follows file, practice name, check number, posted status, patient name and claim
            ' number in that order; only columns 1 to 3 also set PageBreak.
            .ColumnName = "File"
            .ColumnWidth = 67
            .ColumnGroupBy = True
            .FilterColumn = "dos_file_name"
            .SortOrder = 1
            .PageBreak = True
            .ColumnAlias = 863
        End With

        With gacColumns(2)
            ' practice_name gets a value only from statement 3, so for rows whose practice was not
            ' found this column holds nothing.
            .ColumnName = "Prac Name"
            .ColumnWidth = 93
            .ColumnGroupBy = True
            .FilterColumn = "practice_name"
            .SortOrder = 2
            .PageBreak = True
            .ColumnAlias = 1
        End With

        With gacColumns(3)
            .ColumnName = "Chk Nbr"
            .ColumnWidth = 80
            .ColumnGroupBy = True
            .FilterColumn = "era_check_nbr"
            .SortOrder = 3
            .PageBreak = True
            .ColumnAlias = 864
        End With

        With gacColumns(4)
            .ColumnName = "Posted Sts"
            .ColumnWidth = 73
            .ColumnGroupBy = True
            .FilterColumn = "posted_status"
            .SortOrder = 4
            .ColumnAlias = 865
        End With

        With gacColumns(5)
            .ColumnName = "Pat Name"
            .ColumnWidth = 106
            .ColumnGroupBy = True
            ' The filter lists last, first, middle while the SQL column lists first, middle, last.
            ' This is the only entry that sets SQLColumn apart from FilterColumn, and its
            ' FormatCol 16 matches FormatCol(5) on gcTrans.
            .FilterColumn = "patient_last, patient_first, patient_middle"
            .SQLColumn = "patient_first, patient_middle, patient_last"
            .FormatCol = 16
            .SortOrder = 5
            .ColumnAlias = 94
        End With

        With gacColumns(6)
            .ColumnName = "Clm Nbr"
            .ColumnWidth = 100
            .ColumnGroupBy = True
            .FilterColumn = "era_claim"
            .SortOrder = 6
            .ColumnAlias = 850
        End With

        With gacColumns(7)
            .ColumnName = "Enc Nbr"
            .ColumnWidth = 93
            ' Column 7 has a SortOrder but no ColumnGroupBy, unlike columns 1 to 6, and it is the
            ' last entry that is given a sort order.
            .FilterColumn = "era_enc_nbr"
            .SortOrder = 7
            .ColumnAlias = 91
        End With

        With gacColumns(8)
            .ColumnName = "Svc Date"
            .ColumnWidth = 73
            .FilterColumn = "service_date"
            ' FormatCol 13 with FilterType 2 is the pairing used for both char(8) date columns:
            ' service_date here and cvg_exp_date at column 45.
            .FormatCol = 13
            .ColumnAlias = 114
            .FilterType = 2
        End With

        With gacColumns(9)
            .ColumnName = "Cpt4"
            .ColumnWidth = 73
            .FilterColumn = "era_cpt4"
            .ColumnAlias = 116
        End With

        With gacColumns(10)
            .ColumnName = "M1"
            .ColumnWidth = 27
            .FilterColumn = "mod1"
            .ColumnAlias = 120
        End With

        With gacColumns(11)
            .ColumnName = "M2"
            .ColumnWidth = 27
            .FilterColumn = "mod2"
            .ColumnAlias = 121
        End With

        With gacColumns(12)
            .ColumnName = "Clm Sts Cod"
            .ColumnWidth = 167
            .ColumnAlign = 0
            .FilterColumn = "claim_status_code"
            .ColumnAlias = 822
        End With


        With gacColumns(13)
            .ColumnName = "Trx Status"
            .ColumnWidth = 167
            .ColumnAlign = 2
            .FilterColumn = "trans_detail_status_desc"
            .ColumnAlias = 110
        End With

        With gacColumns(14)
            .ColumnName = "Description"
            .ColumnWidth = 240
            .FilterColumn = "era_desc_150"
            .ColumnAlias = 871
        End With

        With gacColumns(15)
            ' Every totalled amount column shares this block: ColumnAlign 2, SubTotal and
            ' ReportTotal on with type 1, and FilterType 5. A new total column can copy it and
            ' change only the name, filter column and alias.
            .ColumnName = "Bill Amt"
            .ColumnWidth = 67
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "era_charge_amt"
            .ColumnAlias = 125
        End With


        With gacColumns(16)
            .ColumnName = "Pd Amt"
            .ColumnWidth = 67
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "era_paid_amt"
            .ColumnAlias = 257
        End With


        With gacColumns(17)
            .ColumnName = "Adj Amt"
            .ColumnWidth = 67
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "era_adj_amt"
            .ColumnAlias = 256
        End With

        ' PEJ-184  US22 Add Discrepancy Amount Columns, and update to reflect Enhanced Transactions
        With gacColumns(18)
            ' discrepancy_adj_amt is the last column in the CREATE, INSERT and select lists yet
            ' sits at position 18 here, because entries are tied to the SQL by FilterColumn name
            ' rather than by position.
            .ColumnName = "Discrepancy Amt"
            .ColumnWidth = 67
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "discrepancy_adj_amt"
            .ColumnAlias = 3162
        End With
        ' PEJ-184 END

        With gacColumns(19)
            .ColumnName = "Ded Amt"
            .ColumnWidth = 67
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "patient_deductible"
            .ColumnAlias = 112
        End With

        With gacColumns(20)
            .ColumnName = "Disallow Amt"
            .ColumnWidth = 67
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "disallowed_amt"
            .ColumnAlias = 866
        End With

        With gacColumns(21)
            .ColumnName = "Chg-All Amt"
            .ColumnWidth = 67
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "charge_allowed"
            .ColumnAlias = 867
        End With

        With gacColumns(22)
            .ColumnName = "Cntrct Allwd Amt"
            .ColumnWidth = 67
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "contract_allwd_amt"
            .ColumnAlias = 868
        End With

        With gacColumns(23)
            .ColumnName = "Allwd Amt"
            .ColumnWidth = 67
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "allowed_amt"
            .ColumnAlias = 102
        End With

        With gacColumns(24)
            .ColumnName = "CoIns Amt"
            .ColumnWidth = 67
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "coins_amt"
            .ColumnAlias = 869
        End With

        With gacColumns(25)
            .ColumnName = "Pat Rsp"
            .ColumnWidth = 67
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "patient_respons"
            .ColumnAlias = 410
        End With

        With gacColumns(26)
            .ColumnName = "Clm Lvl Pd Amt"
            .ColumnWidth = 67
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "claim_pd_amt"
            .ColumnAlias = 870
        End With

        With gacColumns(27)
            .ColumnName = "Reason Cd"
            .ColumnWidth = 167
            .ColumnAlign = 0
            .FilterColumn = "reason_code_desc"
            .ColumnAlias = 547
        End With

        With gacColumns(28)
            .ColumnName = "Enc ID"
            ' Enc ID is the only entry with DrillColumn set, and it shares the width of -1 with
            ' Prac ID at column 55.
            .ColumnWidth = -1
            .ColumnAlign = 0
            .FilterColumn = "enc_id"
            .DrillColumn = True
            .ColumnAlias = 207
        End With

        With gacColumns(29)
            .ColumnName = "Pyr ID"
            .ColumnWidth = 69
            .ColumnAlign = 0
            .FilterColumn = "payer_id"
            .ColumnAlias = 872
        End With

        With gacColumns(30)
            .ColumnName = "Pyr Nam"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "payer_name"
            .ColumnAlias = 579
        End With

        With gacColumns(31)
            .ColumnName = "Additional_payee"
            .ColumnWidth = 500
            .ColumnAlign = 0
            .FilterColumn = "additional_payee"
            .ColumnAlias = 873
        End With

        With gacColumns(32)
            .ColumnName = "Rndrng Prvdr"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "rendering_prvdr"
            .ColumnAlias = 156
        End With

        With gacColumns(33)
            .ColumnName = "Pol Nbr"
            .ColumnWidth = 69
            .ColumnAlign = 0
            .FilterColumn = "policy_nbr"
            .ColumnAlias = 623
        End With

        With gacColumns(34)
            .ColumnName = "Orig Cmp Supp Cod"
            .ColumnWidth = 69
            .ColumnAlign = 0
            .FilterColumn = "orig_cmp_supp_cod"
            .ColumnAlias = 874
        End With

        With gacColumns(35)
            .ColumnName = "Payee"
            .ColumnWidth = 93
            .ColumnAlign = 0
            .FilterColumn = "payee_name"
            .ColumnAlias = 875
        End With

        With gacColumns(36)
            .ColumnName = "Remark Codes"
            .ColumnWidth = 80
            .ColumnAlign = 0
            .FilterColumn = "remark_codes"
            .ColumnAlias = 876
        End With

        With gacColumns(37)
            .ColumnName = "Alt Adj Amt"
            .ColumnWidth = 67
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            ' Totalled in the same way as columns 15 to 26, while its reason text in column 38
            ' keeps the default filter type.
            .FilterColumn = "alt_adj_amt"
            .ColumnAlias = 1686
        End With

        With gacColumns(38)
            .ColumnName = "Alt Adj Rsn Cd"
            .ColumnWidth = 167
            .ColumnAlign = 0
            .FilterColumn = "alt_adj_reason_code_desc"
            .ColumnAlias = 2192
        End With

        With gacColumns(39)
            .ColumnName = "Late Filing Amt"
            .ColumnWidth = 67
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            ' The last totalled amount; among columns 40 to 54, only column 45, a date, changes
            ' FilterType from the default.
            .FilterColumn = "late_filing_amt"
            .ColumnAlias = 1724
        End With


        With gacColumns(40)
            .ColumnName = "Adjudication Codes"
            .ColumnWidth = 73
            .ColumnAlign = 0
            .FilterColumn = "adjudication_code"
            .ColumnAlias = 1725
        End With

        With gacColumns(41)
            .ColumnName = "PER Information"
            .ColumnWidth = 80
            .ColumnAlign = 0
            .FilterColumn = "per_information"
            .ColumnAlias = 1839
        End With

        With gacColumns(42)
            .ColumnName = "NPI"
            .ColumnWidth = 53
            .ColumnAlign = 0
            .FilterColumn = "npi"
            .ColumnAlias = 1840
        End With

        With gacColumns(43)
            .ColumnName = "APG Amount"
            .ColumnWidth = 73
            .ColumnAlign = 0
            ' apg_amt and apg_qty are varchar(100) in the temp table, so unlike the numeric
            ' amounts they get no totals and keep the default filter type.
            .FilterColumn = "apg_amt"
            .ColumnAlias = 2477

        End With

        With gacColumns(44)
            .ColumnName = "APG Qty"
            .ColumnWidth = 73
            .ColumnAlign = 0
            .FilterColumn = "apg_qty"
            .ColumnAlias = 2478
        End With

        With gacColumns(45)
            .ColumnName = "Cvg Exp Dt"
            .ColumnWidth = 73
            .FilterColumn = "cvg_exp_date"
            ' Same date settings as column 8, and cvg_exp_date is char(8) like service_date.
            .FormatCol = 13
            .ColumnAlias = 2479
            .FilterType = 2
        End With

        With gacColumns(46)
            .ColumnName = "Center Plan ID"
            .ColumnWidth = 146
            .FilterColumn = "cntr_plan_id"
            .ColumnAlign = 0
            .ColumnAlias = 2488
        End With

        With gacColumns(47)
            .ColumnName = "Bundle Code"
            .ColumnWidth = 73
            .FilterColumn = "bundle_code"
            .ColumnAlign = 0
            .ColumnAlias = 2577
        End With

        With gacColumns(48)
            .ColumnName = "BBP Processed Files"
            .ColumnWidth = 215
            .FilterColumn = "bbp_processed_files"
            .ColumnAlias = 2938
        End With

        With gacColumns(49)
            .ColumnName = "Business Scenario"
            .ColumnWidth = 146
            .FilterColumn = "bs_desc"
            .ColumnAlias = 3156
        End With

        With gacColumns(50)
            .ColumnName = "CAGC/CARC"
            .ColumnWidth = 73
            .FilterColumn = "cagc_carc"
            .ColumnAlias = 3157
        End With

        With gacColumns(51)
            .ColumnName = "CARC Description"
            .ColumnWidth = 240
            ' FormatCol 53 is set only on the two long description columns, CARC at 51 and RARC at
            ' 53, both varchar(1000).
            .FormatCol = 53
            .FilterColumn = "carc_desc"
            .ColumnAlias = 3158
        End With

        With gacColumns(52)
            .ColumnName = "RARC"
            .ColumnWidth = 53
            .FilterColumn = "rarc"
            .ColumnAlias = 3159
        End With

        With gacColumns(53)
            .ColumnName = "RARC Description"
            .ColumnWidth = 240
            .FormatCol = 53
            .FilterColumn = "rarc_desc"
            .ColumnAlias = 3160
        End With

        With gacColumns(54)
            .ColumnName = "Business Scenarios Not Found"
            .ColumnWidth = 176
            .FilterColumn = "bs_not_found"
            .ColumnAlias = 3161
        End With

        With gacColumns(55)
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            ' Only this entry sets ColumnType, and practice_id is also the key that statements 3
            ' to 5 use to join the practice table.
            .ColumnType = 1
            .FilterColumn = "practice_id"
            .ColumnAlias = 68
        End With


    End Sub


End Module
