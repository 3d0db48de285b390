Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc

Module modContractAnalysis

    ''' <summary>
    ''' The contractual analysis: the anesthesia contractual analysis's charges (those of encounters billed to a
    ''' primary payer, in the date range of service) without its anesthesia parts, each with what its primary payer
    ''' allowed, paid and adjusted, the patient's payments, the reimbursement expected (the charge less the payer's
    ''' adjustments) and how far the payer's payment stays from it.
    ''' </summary>
    Public Sub NGSetupContractualAnalysis()
        Dim cSQLStmt As String
        Dim lIndex As Short
        Dim cChgTable As String
        Dim cPracTbl As String
        Dim cPayerTbl As String
        Dim sToday As String

        sToday = gcODBC.DBGetDateTime("YYYYMMDD")

        gacTempTbls = Nothing
        ReDim gacTempTbls(3)
        For lIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(lIndex) = New BelraVo
        Next lIndex

        cChgTable = gcReportMisc.GetRptTempTableName("CH")
        cPracTbl = gcReportMisc.GetRptTempTableName("PR")
        cPayerTbl = gcReportMisc.GetRptTempTableName("PY")

        With gacTempTbls(1)
            .TempTblName = cChgTable
            .TempTblType = TempTableTypes.FinancialSQL
            .TempTblAll = True
        End With
        With gacTempTbls(2)
            .TempTblName = cPracTbl
            .TempTblType = TempTableTypes.Practice
            .TempTblAll = False
        End With
        With gacTempTbls(3)
            .TempTblName = cPayerTbl
            .TempTblType = TempTableTypes.Payer
            .TempTblAll = True
        End With

        ' Steps: 1 the charge table, 2 the charges, 3 to 6 the primary payer's allowed, payments and adjustments and
        ' the patient's payments (posted), 7 whether the payer's payment is posted, 8 the expected reimbursement and
        ' 9 the difference of the payment from it.
        gacTransTS = Nothing
        ReDim gacTransTS(9)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(9)
        For lIndex = 1 To UBound(gacTransTS)
            gacTransTS(lIndex) = New MITAREXTransTSType
            gayFilterSQLType(lIndex) = FilterSQLType.AND_TYPE
        Next lIndex

        cSQLStmt = gcODBC.CreateTempTableConversion(cChgTable, Nothing) & " (practice_id char(4) not null, practice_name varchar(40) null, payer_id uniqueidentifier null, payer_name varchar(40) null, enc_id uniqueidentifier null, enc_nbr integer null, patient_name varchar(100) null, begin_date_of_service char(8) null, cpt4_code_id varchar(30) null, charge_id uniqueidentifier null, charge_amt numeric(19,2) null, posted_pmt_ind char(1) null, actual_allowed numeric(19,2) null, actual_payment numeric(19,2) null, actual_adjustment numeric(19,2) null, patient_payment numeric(19,2) null, contract_exp_amt numeric(19,2) null, contract_diffpay_amt numeric(19,2) null)" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = cSQLStmt

        cSQLStmt = "INSERT INTO " & cChgTable & " (practice_id, practice_name, payer_id, payer_name, enc_id, enc_nbr, patient_name, begin_date_of_service, cpt4_code_id, charge_id, charge_amt, posted_pmt_ind) "
        cSQLStmt = cSQLStmt & "SELECT c.practice_id, pm.practice_name, pe.cob1_payer_id, p.payer_name, pe.enc_id, pe.enc_nbr, per.last_name + ', ' + per.first_name, " & gcODBC.GetDBConvert("c.begin_date_of_service", "char(8)", "YYYYMMDD") & ", c.cpt4_code_id, c.charge_id, isnull(c.amt,0), 'N' "
        cSQLStmt = cSQLStmt & "FROM charges c LEFT OUTER JOIN person per ON c.person_id = per.person_id, patient_encounter pe, payer_mstr p, practice pm "
        cSQLStmt = cSQLStmt & "WHERE c.practice_id = pm.practice_id AND pe.cob1_payer_id = p.payer_id AND pe.practice_id = c.practice_id AND pe.enc_id = c.source_id AND c.source_type = 'V' "
        gacTransTS(2).Sql = cSQLStmt

        cSQLStmt = "UPDATE " & cChgTable & " SET actual_allowed = (SELECT max(td.allowed_amt) FROM trans_detail td, transactions t WHERE td.charge_id = " & cChgTable & ".charge_id and td.trans_id = t.trans_id and t.post_ind = 'Y' and t.payer_id = " & cChgTable & ".payer_id and isnull(td.allowed_amt,0) <> 0)"
        gacTransTS(3).Sql = cSQLStmt

        cSQLStmt = "UPDATE " & cChgTable & " SET actual_payment = (SELECT sum(isnull(td.paid_amt,0)) FROM trans_detail td, transactions t WHERE td.charge_id = " & cChgTable & ".charge_id and td.trans_id = t.trans_id and t.post_ind = 'Y' and t.payer_id = " & cChgTable & ".payer_id)"
        gacTransTS(4).Sql = cSQLStmt

        cSQLStmt = "UPDATE " & cChgTable & " SET actual_adjustment = (SELECT sum(isnull(td.adj_amt,0)) FROM trans_detail td, transactions t WHERE td.charge_id = " & cChgTable & ".charge_id and td.trans_id = t.trans_id and t.post_ind = 'Y' and t.payer_id = " & cChgTable & ".payer_id and t.type = 'A')"
        gacTransTS(5).Sql = cSQLStmt

        cSQLStmt = "UPDATE " & cChgTable & " SET patient_payment = (SELECT sum(isnull(td.paid_amt,0)) FROM trans_detail td, transactions t WHERE td.charge_id = " & cChgTable & ".charge_id and td.trans_id = t.trans_id and t.post_ind = 'Y' and t.payer_id is null)"
        gacTransTS(6).Sql = cSQLStmt

        cSQLStmt = "UPDATE " & cChgTable & " SET posted_pmt_ind = 'Y' WHERE EXISTS (SELECT 1 FROM trans_detail td, transactions t WHERE td.charge_id = " & cChgTable & ".charge_id and td.trans_id = t.trans_id and t.post_ind = 'Y' and t.payer_id = " & cChgTable & ".payer_id and t.type = 'C')"
        gacTransTS(7).Sql = cSQLStmt

        gacTransTS(8).Sql = "UPDATE " & cChgTable & " SET contract_exp_amt = (isnull(charge_amt, 0) + isnull(actual_adjustment, 0))"
        gacTransTS(9).Sql = "UPDATE " & cChgTable & " SET contract_diffpay_amt = (isnull(contract_exp_amt, 0) - ABS(isnull(actual_payment, 0)))"

        gacFilterFields = Nothing
        ReDim gacFilterFields(3)
        For lIndex = 1 To UBound(gacFilterFields)
            gacFilterFields(lIndex) = New MITAREXRptFilterFields
        Next lIndex

        With gacFilterFields(1)
            .SQLInfo = " c.begin_date_of_service "
            .DataType = TypeCodes.dtDATETYPE
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & Left(sToday, 6) & "01' and '" & sToday & "'"
            .CaptionInfo = mmDateOfServiceText
            .SQLStatement = 2
            .DateType = DateRangeType.EnteredDateType
        End With
        With gacFilterFields(2)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.Practice
            .SQLStatement = 2
            .TempTableSQL = "AND c.practice_id = " & cPracTbl & ".practice_id"
            .IncludeFilter = True
        End With
        With gacFilterFields(3)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.Payer
            .SQLStatement = 2
            .TempTableSQL = "AND pe.cob1_payer_id = " & cPayerTbl & ".payer_id"
            .IncludeFilter = True
        End With

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = cChgTable
            .Columns = "practice_id, practice_name, payer_name, enc_nbr, patient_name, begin_date_of_service, cpt4_code_id, charge_amt, posted_pmt_ind, actual_allowed, actual_payment, actual_adjustment, patient_payment, contract_exp_amt, contract_diffpay_amt, enc_id"
            .Where = vbNullString
            .OrderBy = "Order by practice_id, practice_name, payer_name, enc_nbr, begin_date_of_service"
        End With

        gacColumns = Nothing
        ReDim gacColumns(16)
        For lIndex = 1 To UBound(gacColumns)
            gacColumns(lIndex) = New MITAREXReportColumns
        Next lIndex

        With gacColumns(1)
            .ColumnName = mmPracticeIDText
            .ColumnWidth = 40
            .FilterColumn = "practice_id"
            .SortOrder = 1
            .ColumnAlias = mmRptColAliasPracID
        End With
        With gacColumns(2)
            .ColumnName = mmPracticeNameText
            .ColumnWidth = 106
            .FilterColumn = "practice_name"
            .SortOrder = 2
            .ColumnAlias = mmRptColAliasPracName
        End With
        With gacColumns(3)
            .ColumnName = mmPayerNameText
            .ColumnWidth = 120
            .FilterColumn = "payer_name"
            .SortOrder = 3
            .ColumnAlias = mmRptColAliasPayerName
        End With
        With gacColumns(4)
            .ColumnName = mmEncounterIDText
            .ColumnWidth = 60
            .ColumnAlign = 2
            .FilterColumn = "enc_nbr"
            .ColumnAlias = mmRptColAliasSourceNbr
        End With
        With gacColumns(5)
            .ColumnName = mmPatientNameText
            .ColumnWidth = 120
            .FilterColumn = "patient_name"
            .ColumnAlias = mmRptColAliasName
        End With
        With gacColumns(6)
            .ColumnName = mmDateOfServiceText
            .ColumnWidth = 66
            .FilterColumn = "begin_date_of_service"
            .FormatCol = FormattingTypes.DAY_FORMAT
            .FilterType = CriteriaFilterType.LEFT_DATE_LINK
            .ColumnAlias = mmRptColAliasBeginDateOfService
        End With
        With gacColumns(7)
            .ColumnName = "CPT4"
            .ColumnWidth = 50
            .FilterColumn = "cpt4_code_id"
            .ColumnAlias = mmRptColAliasCpt4Id
        End With
        SetupContractAmountColumn(8, mmChargeAmtText, "charge_amt", MITAREXRptColumnAliases.rptcolalschgamt2)
        With gacColumns(9)
            .ColumnName = "Pmt Pst"
            .ColumnWidth = 43
            .FilterColumn = "posted_pmt_ind"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspmtpst
        End With
        SetupContractAmountColumn(10, "Allowed Amt", "actual_allowed", mmRptColAliasAllowedAmt)
        SetupContractAmountColumn(11, "Act TP Pay Amt", "actual_payment", MITAREXRptColumnAliases.RPTCOLALSPYAMT)
        SetupContractAmountColumn(12, "Act TP Adj Amt", "actual_adjustment", mmRptColAliasAdjAmt)
        SetupContractAmountColumn(13, "Pat Payment", "patient_payment", MITAREXRptColumnAliases.rptcolalspatpmtst)
        SetupContractAmountColumn(14, "Expected Reimb", "contract_exp_amt", MITAREXRptColumnAliases.rptcolalsantexpamt)
        SetupContractAmountColumn(15, "Diff Pay Amt", "contract_diffpay_amt", MITAREXRptColumnAliases.rptcolalsanesDiffPay)
        With gacColumns(16)
            .ColumnName = "EncID (Hidden)"
            .ColumnWidth = -1
            .DrillColumn = True
            .ColumnType = 6
            .FilterColumn = "enc_id"
            .ColumnAlias = 25404
        End With

    End Sub

    Private Sub SetupContractAmountColumn(ByVal iColumn As Short, ByVal sName As String, ByVal sFilterColumn As String, ByVal iAlias As Short)
        With gacColumns(iColumn)
            .ColumnName = sName
            .ColumnWidth = 70
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = sFilterColumn
            .ColumnAlias = iAlias
        End With
    End Sub

End Module
