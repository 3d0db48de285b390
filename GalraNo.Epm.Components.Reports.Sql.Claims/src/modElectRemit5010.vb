' Sets up an electronic-remittance detail report by filling shared module-level state instead of
' returning a value: one temp-table descriptor, three SQL statements, one final select and 44
' report column definitions. The three statements must run in order. The first creates a temp
' table, the second copies rows from the caller's source table into it, and the third fills
' practice_name by joining to practice. The final select then reads that temp table, and the
' column array sets how each field is shown, grouped, sorted, totalled and filtered. Each global
' array is reset and rebuilt from index 1 on every call, so any earlier setup is discarded.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables

Module modElectRemit5010

    ''' <summary>
    ''' sTempTable names an existing table that must already hold every column listed in the
    ''' INSERT...SELECT below, and it is joined into the SQL text as it stands. Callers read their
    ''' results from the globals filled here, so this must run before those statements and the
    ''' select are executed.
    ''' </summary>
    Public Sub NGSetupElectRemit5010List(ByRef sTitle As String, ByRef sTempTable As String)
        ' iCol drives every setup loop in this routine, and the largest bound it reaches is 44.
        Dim iCol As Short
        Dim sSQL As String
        Dim sBeginDate As String = Left(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
        Dim sEndDate As String = gcODBC.DBGetDateTime("YYYYMMDD")
        Dim slogtempteblname As String

        ' ReDim(1) gives indices 0 and 1, but the loop starts at 1. Slot 0 therefore stays Nothing
        ' and the single descriptor sits at index 1, matching the 1-based use of every array here.
        gacTempTbls = Nothing
        ReDim gacTempTbls(1)
        For iCol = 1 To UBound(gacTempTbls)
            gacTempTbls(iCol) = New BelraVo
        Next iCol

        ' This one generated name is shared by the CREATE, the INSERT, the UPDATE and the final
        ' select. Fetching it again for any one of them would point that step at a different
        ' table.
        slogtempteblname = gcReportMisc.GetRptTempTableName("FC")
        ' Flags this table as the final-select temp table, which is the same table gcTrans reads
        ' from below.
        With gacTempTbls(1)
            .TempTblName = slogtempteblname
            .TempTblType = enuTempTable.FinalSelect
            .TempTblAll = True
        End With

        ' Slots 1 to 3 hold the statements in run order: create, insert, then update. The loop
        ' sizes itself from gacTransTS but also indexes gayFilterSQLType, so a new step means
        ' growing both arrays to the same bound.
        gacTransTS = Nothing
        ReDim gacTransTS(3)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(3)
        For iCol = 1 To UBound(gacTransTS)

            gacTransTS(iCol) = New MITAREXTransTSType
            gayFilterSQLType(iCol) = enuFilterSQLType.Main
        Next iCol

        ' The column list is wrapped in a prefix from CreateTempTableConversion and a suffix from
        ' CreateTempTableOnCommitPreserveRows, both built by the ODBC helper.
        sSQL = gcODBC.CreateTempTableConversion(slogtempteblname, Nothing) & " ("

        ' Columns marked Hidden are loaded but are never named in the final select's column list.
        ' Even so, practice_id still drives the UPDATE join, and era_file still leads the ORDER
        ' BY.
        sSQL = sSQL & "practice_id char(4) "          'Hidden
        ' practice_name is left out of the INSERT below, so it stays null until the slot 3 UPDATE
        ' sets it.
        sSQL = sSQL & ", practice_name varchar(50) "
        sSQL = sSQL & ", dos_file_name char(255) "
        sSQL = sSQL & ", era_file char(10) "          'Hidden
        sSQL = sSQL & ", era_batch char(36) "
        sSQL = sSQL & ", era_check_nbr char(50) "
        sSQL = sSQL & ", era_claim char(17) "
        sSQL = sSQL & ", era_enc_nbr char(12) "
        sSQL = sSQL & ", service_date char(8) "
        sSQL = sSQL & ", era_cpt4 char(12) "
        sSQL = sSQL & ", era_charge_amt numeric(19,2) "
        sSQL = sSQL & ", era_paid_amt numeric(19,2) "
        sSQL = sSQL & ", era_adj_amt numeric(19,2) "
        sSQL = sSQL & ", posted_status char(10) "
        sSQL = sSQL & ", era_desc_150 char(195) "
        sSQL = sSQL & ", user_id integer "          'Hidden
        sSQL = sSQL & ", mod1 char(2) "
        sSQL = sSQL & ", mod2 char(2) "
        sSQL = sSQL & ", patient_first varchar(60) "
        sSQL = sSQL & ", patient_middle varchar(25) "
        sSQL = sSQL & ", patient_last varchar(60) "
        sSQL = sSQL & ", patient_deductible numeric(19,2) "
        sSQL = sSQL & ", charge_allowed numeric(19,2) "
        sSQL = sSQL & ", disallowed_amt numeric(19,2) "
        sSQL = sSQL & ", trans_detail_status_desc char(40) "    'trx sts
        sSQL = sSQL & ", reason_code_desc char(1000) "
        ' enc_id is the only uniqueidentifier column, and it reaches the report as column 27, the
        ' drill column.
        sSQL = sSQL & ", enc_id uniqueidentifier "        'hidden
        sSQL = sSQL & ", contract_allwd_amt numeric(19,2)"
        sSQL = sSQL & ", allowed_amt numeric(19,2) "       'Col_102
        sSQL = sSQL & ", payer_id char(36) "
        sSQL = sSQL & ", payer_name char(40) "         'col_579
        sSQL = sSQL & ", additional_payee char(25) "      'Additional_Payee
        sSQL = sSQL & ", claim_status_code char(12) "       'claim_status_code
        sSQL = sSQL & ", rendering_prvdr char(95) "     'col_[156]
        sSQL = sSQL & ", policy_nbr char(80) "     'col_623
        sSQL = sSQL & ", coins_amt numeric(19,2) "
        sSQL = sSQL & ", orig_cmp_supp_cod char(12) " 'OriginalComple_SupplementalCode
        sSQL = sSQL & ", payee_name char(40)"    'PayeeName
        sSQL = sSQL & ", patient_respons numeric(19,2) " 'col_410
        sSQL = sSQL & ", claim_pd_amt numeric(19,2) " 'col_870
        sSQL = sSQL & ", remark_codes char(30) "  'RemarkCodes
        sSQL = sSQL & ", alt_adj_amt numeric(19,2) " 'col_1686
        sSQL = sSQL & ", alt_adj_reason_code_desc char(1000) "
        sSQL = sSQL & ", late_filing_amt numeric(19,2) " 'col_1724
        sSQL = sSQL & ", adjudication_code char(50) " 'col_1725
        sSQL = sSQL & ", per_information char(30) " 'col_1839
        sSQL = sSQL & ", npi char(10) "
        ' apg_amt and apg_qty are varchar columns, so report columns 42 and 43 are left-aligned
        ' and have no totals, unlike the numeric amount columns.
        sSQL = sSQL & ", apg_amt varchar(100) "   'col_2477
        sSQL = sSQL & ", apg_qty varchar(100) "   'col_2478
        sSQL = sSQL & ", cvg_exp_date char(8) "    'col_2479
        sSQL = sSQL & ")" & gcODBC.CreateTempTableOnCommitPreserveRows

        ' Slot 1 holds the CREATE, which has to run before slot 2 inserts into the table.
        gacTransTS(1).Sql = sSQL

        ' Values move by position, and the INSERT list and the SELECT list name the same 49 fields
        ' in the same order. A new field must therefore go in the same place in both lists and
        ' also in the CREATE above.
        sSQL = "INSERT into " & slogtempteblname & "(practice_id, dos_file_name, era_file, era_batch, era_check_nbr, era_claim, era_enc_nbr, service_date, era_cpt4, mod1, mod2, era_charge_amt, era_paid_amt, era_adj_amt, posted_status, era_desc_150, user_id, patient_first, patient_middle, patient_last, patient_deductible, charge_allowed, disallowed_amt, trans_detail_status_desc, reason_code_desc, enc_id, contract_allwd_amt,  allowed_amt , payer_id , payer_name, additional_payee , claim_status_code, rendering_prvdr, policy_nbr, coins_amt, orig_cmp_supp_cod, payee_name,  patient_respons, claim_pd_amt, remark_codes, alt_adj_amt, alt_adj_reason_code_desc, late_filing_amt, adjudication_code, per_information, npi, apg_amt, apg_qty, cvg_exp_date ) "

        sSQL = sSQL & "SELECT practice_id, dos_file_name, era_file, era_batch, era_check_nbr, era_claim, era_enc_nbr, service_date, era_cpt4, mod1, mod2, era_charge_amt, era_paid_amt, era_adj_amt, posted_status, era_desc_150, user_id, patient_first, patient_middle, patient_last, patient_deductible, charge_allowed, disallowed_amt, trans_detail_status_desc, reason_code_desc, enc_id, contract_allwd_amt,  allowed_amt , payer_id , payer_name, additional_payee , claim_status_code, rendering_prvdr, policy_nbr, coins_amt, orig_cmp_supp_cod, payee_name,  patient_respons, claim_pd_amt, remark_codes, alt_adj_amt, alt_adj_reason_code_desc, late_filing_amt, adjudication_code, per_information, npi, apg_amt, apg_qty, cvg_exp_date "

        ' sTempTable is appended as raw text. If it is empty, the statement ends in "FROM " with
        ' nothing after it and fails when run.
        sSQL = sSQL & "FROM " & sTempTable
        gacTransTS(2).Sql = sSQL

        ' UPDATE ... FROM only touches rows that find a matching practice_id in practice. Rows
        ' with no match keep a null practice_name.
        sSQL = "UPDATE " & slogtempteblname & " "
        sSQL = sSQL & "SET practice_name = pr.practice_name "
        sSQL = sSQL & "FROM practice pr "
        sSQL = sSQL & "WHERE " & slogtempteblname & ".practice_id = pr.practice_id"
        ' The stored and executed statement is whatever the ODBC conversion helper returns for
        ' this text and the "~" argument, not the raw string built above.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(3).Sql = sSQL
        ' gcTrans defines the final read from the temp table: which columns come back, how rows
        ' are sorted and how selected fields are formatted.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = slogtempteblname
            ' This list names 46 fields, and the three patient name parts fold into report column
            ' 5, which is why there are 44 report columns. The report columns use their own order:
            ' for example, claim_status_code is field 32 here but report column 12.
            .Columns = "dos_file_name, practice_name, era_check_nbr, posted_status, patient_first, patient_middle, patient_last, era_claim, era_enc_nbr, service_date, era_cpt4, mod1, mod2, era_charge_amt, era_paid_amt, era_adj_amt, patient_deductible, disallowed_amt, charge_allowed, contract_allwd_amt,allowed_amt , coins_amt, patient_respons, claim_pd_amt, era_desc_150,trans_detail_status_desc, reason_code_desc,  enc_id, payer_id , payer_name, additional_payee , claim_status_code, rendering_prvdr, policy_nbr,  orig_cmp_supp_cod, payee_name, remark_codes, alt_adj_amt, alt_adj_reason_code_desc,  late_filing_amt, adjudication_code, per_information, npi, apg_amt, apg_qty, cvg_exp_date "
            ' era_file leads the sort even though it is not selected. The remaining keys follow
            ' report columns 3 to 7, with the patient name sorted last, first, middle.
            .OrderBy = "order by era_file, era_check_nbr, posted_status, patient_last, patient_first, patient_middle, era_claim, era_enc_nbr"
            ' Indices 5 and 8 line up with report columns 5 (Pat Name) and 8 (Svc Date), which set
            ' the same formats. They do not match positions in the select list, where field 5 is
            ' patient_first and field 8 is era_claim.
            .FormatCol(5) = TransTypeFormat.gcFormatName
            .FormatCol(8) = TransTypeFormat.Date
        End With

        ' All 44 columns start with FilterType Notused. Only Svc Date, Cvg Exp Dt and the numeric
        ' amount columns replace it below.
        gacColumns = Nothing
        ReDim gacColumns(44)
        For iCol = 1 To UBound(gacColumns)

            gacColumns(iCol) = New MITAREXReportColumns
            gacColumns(iCol).FilterType = enuFilterTypes.Notused
        Next iCol

        ' Columns 1 to 6 are the grouping columns, with SortOrder following their index. Only the
        ' first two, file and practice name, also set PageBreak.
        With gacColumns(1)
            .ColumnName = "File"
            .ColumnWidth = 67
            .ColumnGroupBy = True
            .FilterColumn = "dos_file_name"
            .SortOrder = 1
            .PageBreak = True
            .ColumnAlias = 863
        End With

        With gacColumns(2)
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

        ' FilterColumn lists the name parts last, first, middle, which matches the ORDER BY.
        ' SQLColumn lists them first, middle, last, which matches their order in the select list.
        With gacColumns(5)
            .ColumnName = "Pat Name"
            .ColumnWidth = 106
            .ColumnGroupBy = True
            .FilterColumn = "patient_last, patient_first, patient_middle"
            .SQLColumn = "patient_first, patient_middle, patient_last"
            .FormatCol = TransTypeFormat.gcFormatName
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

        ' From column 7 onward, no column sets ColumnGroupBy, and this is the last column given a
        ' SortOrder.
        With gacColumns(7)
            .ColumnName = "Enc Nbr"
            .ColumnWidth = 93
            .FilterColumn = "era_enc_nbr"
            .SortOrder = 7
            .ColumnAlias = 91
        End With

        ' service_date is stored as char(8), so the Date format and the DateRange filter apply to
        ' that text value. Cvg Exp Dt in column 44 uses the same pairing.
        With gacColumns(8)
            .ColumnName = "Svc Date"
            .ColumnWidth = 73
            .FilterColumn = "service_date"
            .FormatCol = TransTypeFormat.Date
            .ColumnAlias = 114
            .FilterType = enuFilterTypes.DateRange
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
            .ColumnAlign = enuColumnTextAlign.Left
            .FilterColumn = "claim_status_code"
            .ColumnAlias = 822
        End With

        With gacColumns(13)
            .ColumnName = "Trx Status"
            .ColumnWidth = 167
            .ColumnAlign = enuColumnTextAlign.Right
            .FilterColumn = "trans_detail_status_desc"
            .ColumnAlias = 110
        End With
        With gacColumns(14)
            .ColumnName = "Description"
            .ColumnWidth = 240
            .FilterColumn = "era_desc_150"
            .ColumnAlias = 871
        End With

        ' Columns 15 to 25, 36 and 38 share one pattern: right-aligned, summed in each group
        ' subtotal and in the report total, and filtered by a value range.
        With gacColumns(15)
            .ColumnName = "Bill Amt"
            .ColumnWidth = 67
            .ColumnAlign = enuColumnTextAlign.Right
            .SubTotal = True
            .SubTotalType = enuCalcType.SumValues
            .ReportTotal = True
            .ReportTotalType = enuCalcType.SumValues
            .FilterType = enuFilterTypes.ValueRange
            .FilterColumn = "era_charge_amt"
            .ColumnAlias = 125
        End With
        With gacColumns(16)
            .ColumnName = "Pd Amt"
            .ColumnWidth = 67
            .ColumnAlign = enuColumnTextAlign.Right
            .SubTotal = True
            .SubTotalType = enuCalcType.SumValues
            .ReportTotal = True
            .ReportTotalType = enuCalcType.SumValues
            .FilterType = enuFilterTypes.ValueRange
            .FilterColumn = "era_paid_amt"
            .ColumnAlias = 257
        End With
        With gacColumns(17)
            .ColumnName = "Adj Amt"
            .ColumnWidth = 67
            .ColumnAlign = enuColumnTextAlign.Right
            .SubTotal = True
            .SubTotalType = enuCalcType.SumValues
            .ReportTotal = True
            .ReportTotalType = enuCalcType.SumValues
            .FilterType = enuFilterTypes.ValueRange
            .FilterColumn = "era_adj_amt"
            .ColumnAlias = 256
        End With
        With gacColumns(18)
            .ColumnName = "Ded Amt"
            .ColumnWidth = 67
            .ColumnAlign = enuColumnTextAlign.Right
            .SubTotal = True
            .SubTotalType = enuCalcType.SumValues
            .ReportTotal = True
            .ReportTotalType = enuCalcType.SumValues
            .FilterType = enuFilterTypes.ValueRange
            .FilterColumn = "patient_deductible"
            .ColumnAlias = 112
        End With
        With gacColumns(19)
            .ColumnName = "Disallow Amt"
            .ColumnWidth = 67
            .ColumnAlign = enuColumnTextAlign.Right
            .SubTotal = True
            .SubTotalType = enuCalcType.SumValues
            .ReportTotal = True
            .ReportTotalType = enuCalcType.SumValues
            .FilterType = enuFilterTypes.ValueRange
            .FilterColumn = "disallowed_amt"
            .ColumnAlias = 866
        End With

        With gacColumns(20)
            .ColumnName = "Chg-All Amt"
            .ColumnWidth = 67
            .ColumnAlign = enuColumnTextAlign.Right
            .SubTotal = True
            .SubTotalType = enuCalcType.SumValues
            .ReportTotal = True
            .ReportTotalType = enuCalcType.SumValues
            .FilterType = enuFilterTypes.ValueRange
            .FilterColumn = "charge_allowed"
            .ColumnAlias = 867
        End With

        With gacColumns(21)
            .ColumnName = "Cntrct Allwd Amt"
            .ColumnWidth = 67
            .ColumnAlign = enuColumnTextAlign.Right
            .SubTotal = True
            .SubTotalType = enuCalcType.SumValues
            .ReportTotal = True
            .ReportTotalType = enuCalcType.SumValues
            .FilterType = enuFilterTypes.ValueRange
            .FilterColumn = "contract_allwd_amt"
            .ColumnAlias = 868
        End With

        With gacColumns(22)
            .ColumnName = "Allwd Amt"
            .ColumnWidth = 67
            .ColumnAlign = enuColumnTextAlign.Right
            .SubTotal = True
            .SubTotalType = enuCalcType.SumValues
            .ReportTotal = True
            .ReportTotalType = enuCalcType.SumValues
            .FilterType = enuFilterTypes.ValueRange
            .FilterColumn = "allowed_amt"
            .ColumnAlias = 102
        End With

        With gacColumns(23)
            .ColumnName = "CoIns Amt"
            .ColumnWidth = 67
            .ColumnAlign = enuColumnTextAlign.Right
            .SubTotal = True
            .SubTotalType = enuCalcType.SumValues
            .ReportTotal = True
            .ReportTotalType = enuCalcType.SumValues
            .FilterType = enuFilterTypes.ValueRange
            .FilterColumn = "coins_amt"
            .ColumnAlias = 869
        End With


        With gacColumns(24)
            .ColumnName = "Pat Rsp"
            .ColumnWidth = 67
            .ColumnAlign = enuColumnTextAlign.Right
            .SubTotal = True
            .SubTotalType = enuCalcType.SumValues
            .ReportTotal = True
            .ReportTotalType = enuCalcType.SumValues
            .FilterType = enuFilterTypes.ValueRange
            .FilterColumn = "patient_respons"
            .ColumnAlias = 410
        End With

        With gacColumns(25)
            .ColumnName = "Clm Lvl Pd Amt"
            .ColumnWidth = 67
            .ColumnAlign = enuColumnTextAlign.Right
            .SubTotal = True
            .SubTotalType = enuCalcType.SumValues
            .ReportTotal = True
            .ReportTotalType = enuCalcType.SumValues
            .FilterType = enuFilterTypes.ValueRange
            .FilterColumn = "claim_pd_amt"
            .ColumnAlias = 870
        End With


        ' reason_code_desc is char(1000) in the temp table, but it is shown at width 167, the same
        ' as the other code and status text columns 12, 13 and 37.
        With gacColumns(26)
            .ColumnName = "Reason Cd"
            .ColumnWidth = 167
            .ColumnAlign = enuColumnTextAlign.Left
            .FilterColumn = "reason_code_desc"
            .ColumnAlias = 547
        End With
        ' Enc ID is the only column with a negative width and the only one flagged as DrillColumn.
        ' enc_id is marked hidden in the CREATE, but it is kept in the select list so each row
        ' still carries its value.
        With gacColumns(27)
            .ColumnName = "Enc ID"
            .ColumnWidth = -1
            .ColumnAlign = enuColumnTextAlign.Left
            .FilterColumn = "enc_id"
            .DrillColumn = True
            .ColumnAlias = 207
        End With
        With gacColumns(28)
            .ColumnName = "Pyr ID"
            .ColumnWidth = 69
            .ColumnAlign = enuColumnTextAlign.Left
            .FilterColumn = "payer_id"
            .ColumnAlias = 872
        End With
        With gacColumns(29)
            .ColumnName = "Pyr Nam"
            .ColumnWidth = 93
            .ColumnAlign = enuColumnTextAlign.Left
            .FilterColumn = "payer_name"
            .ColumnAlias = 579
        End With


        With gacColumns(30)
            .ColumnName = "Additional_payee" 'Additional_Payee
            .ColumnWidth = 2500
            .ColumnAlign = enuColumnTextAlign.Left
            .FilterColumn = "additional_payee"
            .ColumnAlias = 873
        End With

        With gacColumns(31)
            .ColumnName = "Rndrng Prvdr"
            .ColumnWidth = 93
            .ColumnAlign = enuColumnTextAlign.Left
            .FilterColumn = "rendering_prvdr"
            .ColumnAlias = 156
        End With

        With gacColumns(32)
            .ColumnName = "Pol Nbr"
            .ColumnWidth = 69
            .ColumnAlign = enuColumnTextAlign.Left
            .FilterColumn = "policy_nbr"
            .ColumnAlias = 623
        End With
        With gacColumns(33)
            .ColumnName = "Orig Cmp Supp Cod"
            .ColumnWidth = 69
            .ColumnAlign = enuColumnTextAlign.Left
            .FilterColumn = "orig_cmp_supp_cod"
            .ColumnAlias = 874
        End With
        With gacColumns(34)
            .ColumnName = "Payee"
            .ColumnWidth = 93
            .ColumnAlign = enuColumnTextAlign.Left
            .FilterColumn = "payee_name"
            .ColumnAlias = 875
        End With
        With gacColumns(35)
            .ColumnName = "Remark Codes"
            .ColumnWidth = 80
            .ColumnAlign = enuColumnTextAlign.Left
            .FilterColumn = "remark_codes"
            .ColumnAlias = 876
        End With

        ' Alt Adj Amt gets the same summed, range-filtered handling as the main amount block. Its
        ' reason-code text in column 37 is left-aligned and has no totals.
        With gacColumns(36)
            .ColumnName = "Alt Adj Amt"
            .ColumnWidth = 67
            .ColumnAlign = enuColumnTextAlign.Right
            .SubTotal = True
            .SubTotalType = enuCalcType.SumValues
            .ReportTotal = True
            .ReportTotalType = enuCalcType.SumValues
            .FilterType = enuFilterTypes.ValueRange
            .FilterColumn = "alt_adj_amt"
            .ColumnAlias = 1686
        End With

        With gacColumns(37)
            .ColumnName = "Alt Adj Rsn Cd"
            .ColumnWidth = 167
            .ColumnAlign = enuColumnTextAlign.Left
            .FilterColumn = "alt_adj_reason_code_desc"
            .ColumnAlias = 2192
        End With

        With gacColumns(38)
            .ColumnName = "Late Filing Amt"
            .ColumnWidth = 67
            .ColumnAlign = enuColumnTextAlign.Right
            .SubTotal = True
            .SubTotalType = enuCalcType.SumValues
            .ReportTotal = True
            .ReportTotalType = enuCalcType.SumValues
            .FilterType = enuFilterTypes.ValueRange
            .FilterColumn = "late_filing_amt"
            .ColumnAlias = 1724
        End With

        With gacColumns(39)
            .ColumnName = "Adjudication Codes"
            .ColumnWidth = 73
            .ColumnAlign = enuColumnTextAlign.Left
            .FilterColumn = "adjudication_code"
            .ColumnAlias = 1725
        End With

        With gacColumns(40)
            .ColumnName = "PER Information"
            .ColumnWidth = 80
            .ColumnAlign = enuColumnTextAlign.Left
            .FilterColumn = "per_information"
            .ColumnAlias = 1839
        End With

        With gacColumns(41)
            .ColumnName = "NPI"
            .ColumnWidth = 53
            .ColumnAlign = enuColumnTextAlign.Left
            .FilterColumn = "npi"
            .ColumnAlias = 1840
        End With

        With gacColumns(42)
            .ColumnName = "APG Amount"
            .ColumnWidth = 73
            .ColumnAlign = enuColumnTextAlign.Left
            .FilterColumn = "apg_amt"
            .ColumnAlias = 2477
        End With

        With gacColumns(43)
            .ColumnName = "APG Qty"
            .ColumnWidth = 73
            .ColumnAlign = enuColumnTextAlign.Left
            .FilterColumn = "apg_qty"
            .ColumnAlias = 2478
        End With

        ' Matches Svc Date: the Date format plus a DateRange filter on a char(8) value. This is
        ' the last of the 44 slots that the loop above created.
        With gacColumns(44)
            .ColumnName = "Cvg Exp Dt"
            .ColumnWidth = 73
            .FilterColumn = "cvg_exp_date"
            .FormatCol = TransTypeFormat.Date
            .ColumnAlias = 2479
            .FilterType = enuFilterTypes.DateRange
        End With

    End Sub
End Module
