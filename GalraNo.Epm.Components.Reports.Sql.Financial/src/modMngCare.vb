' Builds the setup for a managed-care charge report by filling shared module-level globals in a
' single call: the temp-table list, ten ordered SQL statements, the filter fields, the master
' select and the report columns. The statements all work on one detail temp table. Slot 1 creates
' it, slot 2 loads charges joined to the payer, provider and financial-class temp tables, and
' slots 3 to 10 update it in place with the capitation split, expected and received receipts,
' provider names and subgroup descriptions. The master select then reads that table, and the
' column entries set how its fields are shown, sorted, filtered and totalled.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables

Module modMngCare


    ''' <summary>
    ''' Every array here is used 1-based. ReDim(n) creates n+1 elements but only 1..n are filled, so
    ''' slot 0 stays Nothing. Each global is reset first, which replaces whatever an earlier report
    ''' setup left in it.
    ''' </summary>
    Public Sub NGSetupManagedCare()
        Dim i As Short
        Dim sMMSql As String

        'Setup the temp tables
        gacTempTbls = Nothing
        ' Six temp-table entries. Entries 2 to 4 are the provider, financial-class and payer
        ' tables that the insert in slot 2 joins against, and entry 1 is the detail table it
        ' fills.
        ReDim gacTempTbls(6)
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo
        Next i

        ' Each name is fetched once into a local, so the same name appears both in the temp-table
        ' list and inside every SQL string built below.
        Dim sAPTemp As String = gcReportMisc.GetRptTempTableName("AP")
        Dim sADTemp As String = gcReportMisc.GetRptTempTableName("AD")
        Dim sPRTemp As String = gcReportMisc.GetRptTempTableName("PR")
        Dim sFCTemp As String = gcReportMisc.GetRptTempTableName("FC")
        Dim sP1Temp As String = gcReportMisc.GetRptTempTableName("P1")
        Dim sP2Temp As String = gcReportMisc.GetRptTempTableName("P2")

        With gacTempTbls(1) 'Transactions
            .TempTblName = sADTemp
            .TempTblType = modReport.eTempTableType.Transactions
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = sAPTemp
            .TempTblType = modReport.eTempTableType.AllProviders
            .TempTblAll = True
        End With

        With gacTempTbls(3)
            .TempTblName = sFCTemp
            .TempTblType = modReport.eTempTableType.FinancialClass
            .TempTblAll = True
        End With

        ' The payers entry is the only one of the six with TempTblAll set to False.
        With gacTempTbls(4)
            .TempTblName = sPRTemp
            .TempTblType = modReport.eTempTableType.Payers
            .TempTblAll = False
        End With

        With gacTempTbls(5)
            .TempTblName = sP1Temp
            .TempTblType = modReport.eTempTableType.Subgrouping_one
            .TempTblAll = True
        End With

        With gacTempTbls(6)
            .TempTblName = sP2Temp
            .TempTblType = modReport.eTempTableType.Subgrouping_two
            .TempTblAll = True
        End With

        'Setup the transactions
        gacTransTS = Nothing
        ' The statement array and the filter-SQL-type array are both sized 10 and filled in the
        ' same loop, so each statement slot gets a matching Standard type.
        ReDim gacTransTS(10)

        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(10)
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = modReport.eFilterSQLType.Standard
        Next

        'Rows
        'Insert 1 - all charges for the interval
        Dim sMMInsert As String

        ' Slot 1 wraps the column list in the ODBC helper's create-temp-table prefix and
        ' preserve-rows suffix. Every later statement writes into columns declared here, so a
        ' column added to an update or to the master select must also be added to this list.
        sMMInsert = gcODBC.CreateTempTableConversion(sADTemp, Nothing) & " (practice_id char(4) not null, source_id char(12) null, charge_id char(12) null, source_type char(1) null, begin_date_of_service char(8) null, payer_id char(12) null, payer_name varchar(40) null, fin_class_id char(12) null, fin_class_desc varchar(30) null, person_id uniqueidentifier null, rendering_provider_id uniqueidentifier null, phys_first_name varchar(25) null, phys_mid_name varchar(25) null, phys_last_name varchar(25) null, cpt4_code_id char(13) null, charge_amt money null, cap_charge_amt money null, ffs_charge_amt money null, ffs_rcts_exp money null, ffs_rcts_rcv money null, provider_subgrp1_id char(12) null, provider_subgrp1_desc varchar(30) null, provider_subgrp2_id char(12) null, provider_subgrp2_desc varchar(30) null) " & gcODBC.CreateTempTableOnCommitPreserveRows()

        gacTransTS(1).Sql = sMMInsert

        ' Slot 2 loads the detail table. cap_charge_amt, the receipt columns, the provider names
        ' and the subgroup fields are left null here and are filled by the updates that follow.
        sMMInsert = "INSERT into " & sADTemp & " (practice_id, source_id, charge_id, charge_amt, ffs_charge_amt, begin_date_of_service, payer_id, payer_name, fin_class_id, fin_class_desc, rendering_provider_id, cpt4_code_id) "
        ' charge_amt and ffs_charge_amt both receive c.amt, so every row starts out as
        ' fee-for-service. Slot 3 later moves capitated rows into cap_charge_amt.
        sMMInsert &= "SELECT c.practice_id, c.source_id, c.charge_id, c.amt, c.amt, c.begin_date_of_service, ep.payer_id, p.payer_name, fin_class_id, ml.mstr_list_item_desc, c.rendering_id, c.cpt4_code_id "
        sMMInsert &= "FROM charges c, " & sPRTemp & " pr, " & sAPTemp & " ap, " & sFCTemp & " fc, encounter_payer ep, payer_mstr p, mstr_lists ml "
        ' The joins keep only charges whose practice, rendering provider and payer financial class
        ' appear in the PR, AP and FC temp tables. They also keep only source_type 'V' rows and
        ' only the encounter_payer row with cob = 1, so each charge pairs with one payer row per
        ' encounter.
        sMMInsert &= "WHERE c.practice_id = pr.practice_id AND (c.rendering_id = ap.provider_id) AND (c.practice_id = ep.practice_id and c.source_id = ep.enc_id AND ep.cob = 1) AND c.source_type = 'V' AND ep.payer_id = p.payer_id AND p.financial_class = fc.fin_class_id AND p.financial_class = ml.mstr_list_item_id "
        ' With no aggregates in the select, this GROUP BY works like DISTINCT and collapses
        ' identical rows produced by the joins. c.amt is listed once but covers both selected
        ' copies of it.
        sMMInsert &= "GROUP BY c.practice_id, c.source_id, c.charge_id, c.amt, begin_date_of_service, ep.payer_id, payer_name, fin_class_id, ml.mstr_list_item_desc, rendering_id, c.cpt4_code_id "

        gacTransTS(2).Sql = sMMInsert

        'Update 1 - charges
        sMMSql = "UPDATE " & sADTemp & " "
        ' A capitated match moves the whole amount. For example, a 120 charge whose CPT code,
        ' service date, payer and rendering provider match a fee schedule with capitation_ind 'Y'
        ' ends with cap 120 and ffs 0. An unmatched charge keeps cap null and ffs 120.
        sMMSql &= "SET cap_charge_amt = " & sADTemp & ".charge_amt, ffs_charge_amt = 0 "
        sMMSql &= "FROM contract_links cl, fee_schedules fee "
        sMMSql &= "WHERE " & sADTemp
        sMMSql &= ".cpt4_code_id = fee.cpt4_code_id and "
        sMMSql &= sADTemp & ".begin_date_of_service >= fee.eff_date and "
        sMMSql &= sADTemp & ".begin_date_of_service <= fee.exp_date and fee.contract_id = cl.contract_id and "
        sMMSql &= sADTemp & ".payer_id = cl.payer_id and "
        sMMSql &= sADTemp & ".rendering_provider_id = cl.phys_id and fee.capitation_ind = 'Y'"

        ' ',' is passed here and in slot 8, both of which have several comma-separated SET
        ' assignments. The single-assignment updates pass '~' instead.
        sMMSql = gcODBC.OracleUpdateStatementConversion(sMMSql, ",")
        gacTransTS(3).Sql = sMMSql

        'Update 2 - ffs rcts
        sMMSql = "UPDATE " & sADTemp & " "
        ' Slot 4 applies to providers linked to the contract through contract_links (phys_id
        ' equals rendering_provider_id) and sets the expected receipt from reimbursed_amt_par.
        sMMSql &= "SET ffs_rcts_exp = fee.reimbursed_amt_par "
        sMMSql &= "FROM contract_links cl, fee_schedules fee "
        sMMSql &= "WHERE " & sADTemp
        sMMSql &= ".cpt4_code_id = fee.cpt4_code_id and "
        sMMSql &= sADTemp & ".begin_date_of_service >= fee.eff_date and "
        sMMSql &= sADTemp & ".begin_date_of_service <= fee.exp_date and fee.contract_id = cl.contract_id and "
        sMMSql &= sADTemp & ".payer_id = cl.payer_id and "
        sMMSql &= sADTemp & ".rendering_provider_id = cl.phys_id and fee.capitation_ind = 'N'"

        sMMSql = gcODBC.OracleUpdateStatementConversion(sMMSql, "~")
        gacTransTS(4).Sql = sMMSql

        'Update 3 - ffs rcts
        sMMSql = "UPDATE " & sADTemp & " "
        ' Slot 5 uses reimbursed_amt_nonpar for rows whose payer has a matching contract and fee
        ' line but whose rendering provider is not among that contract's linked physicians for the
        ' payer. A zero amount leaves the row untouched.
        sMMSql &= "SET ffs_rcts_exp = fee.reimbursed_amt_nonpar "
        sMMSql &= "FROM contract_links cl, fee_schedules fee "
        sMMSql &= "WHERE " & sADTemp
        sMMSql &= ".cpt4_code_id = fee.cpt4_code_id and "
        sMMSql &= sADTemp & ".begin_date_of_service >= fee.eff_date and "
        sMMSql &= sADTemp & ".begin_date_of_service <= fee.exp_date and fee.contract_id = cl.contract_id and "
        sMMSql &= sADTemp & ".payer_id = cl.payer_id and "
        ' The subquery reuses the alias cl, but it is correlated to fee.contract_id and the detail
        ' row's payer_id. It therefore lists the physicians linked to that particular contract and
        ' payer.
        sMMSql &= sADTemp & ".rendering_provider_id not in (select cl.phys_id from contract_links cl where fee.contract_id = cl.contract_id and "
        sMMSql &= sADTemp & ".payer_id = cl.payer_id) and fee.capitation_ind = 'N' and fee.reimbursed_amt_nonpar > 0 "

        sMMSql = gcODBC.OracleUpdateStatementConversion(sMMSql, "~")
        gacTransTS(5).Sql = sMMSql

        sMMSql = "UPDATE " & sADTemp & " "
        ' Slot 6 handles the same unlinked-provider case as slot 5, but computes the value from a
        ' percentage of the charge. For example, a charge of 200 with percent_nonpar 40 gives 200
        ' * (40/100) = 80. GetDBConvert casts the percentage to numeric before the division. If
        ' the slots run in order, a row matching both slot 5 and slot 6 ends with the percentage
        ' value.
        sMMSql &= "SET ffs_rcts_exp = (" & sADTemp & ".charge_amt * (" & gcODBC.GetDBConvert("fee.percent_nonpar", "numeric", "") & "/100)) "
        sMMSql &= "FROM contract_links cl, fee_schedules fee "
        sMMSql &= "WHERE " & sADTemp
        sMMSql &= ".cpt4_code_id = fee.cpt4_code_id and "
        sMMSql &= sADTemp & ".begin_date_of_service >= fee.eff_date and "
        sMMSql &= sADTemp & ".begin_date_of_service <= fee.exp_date and fee.contract_id = cl.contract_id and "
        sMMSql &= sADTemp & ".payer_id = cl.payer_id and "
        sMMSql &= sADTemp & ".rendering_provider_id not in (select cl.phys_id from contract_links cl where fee.contract_id = cl.contract_id and "
        sMMSql &= sADTemp & ".payer_id = cl.payer_id) and fee.capitation_ind = 'N' and fee.percent_nonpar > 0 "

        sMMSql = gcODBC.OracleUpdateStatementConversion(sMMSql, "~")
        gacTransTS(6).Sql = sMMSql


        'Update 4 - ffs rcts rec
        sMMSql = "UPDATE " & sADTemp & " "
        ' The correlated subquery sums every trans_detail paid_amt for the row's charge. Because
        ' the FROM join also requires a trans_detail row, charges with no transactions keep
        ' ffs_rcts_rcv null rather than zero.
        sMMSql &= "SET ffs_rcts_rcv = (select sum(td2.paid_amt) from trans_detail td2 where td2.charge_id = " & sADTemp & ".charge_id) "
        sMMSql &= "FROM trans_detail td "
        sMMSql &= "WHERE " & sADTemp & ".charge_id = td.charge_id "

        sMMSql = gcODBC.OracleUpdateStatementConversion(sMMSql, "~")
        gacTransTS(7).Sql = sMMSql

        'Update 7, 8, 9 - provider names
        sMMSql = "UPDATE " & sADTemp & " "
        ' Slot 8 fills the names and both subgroup ids from provider_mstr. Slots 9 and 10 look up
        ' descriptions by these ids, so they produce nothing unless this update has run first.
        sMMSql &= "SET phys_first_name = pm.first_name, phys_mid_name = pm.middle_name, phys_last_name = pm.last_name, provider_subgrp1_id = pm.provider_subgrouping1_id, provider_subgrp2_id = pm.provider_subgrouping2 "
        sMMSql &= "FROM provider_mstr pm "
        sMMSql &= "WHERE " & sADTemp & ".rendering_provider_id = pm.provider_id "

        sMMSql = gcODBC.OracleUpdateStatementConversion(sMMSql, ",")
        gacTransTS(8).Sql = sMMSql

        'Update 10 - Get Subgrouping 1 and 2 description
        sMMSql = "UPDATE " & sADTemp & " SET provider_subgrp1_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sADTemp & ".provider_subgrp1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping' "

        ' Slots 9 and 10 match only mstr_lists rows of type 'provider_subgrouping'. A subgroup id
        ' with no such entry leaves its description null.
        sMMSql = gcODBC.OracleUpdateStatementConversion(sMMSql, "~")
        gacTransTS(9).Sql = sMMSql

        sMMSql = "UPDATE " & sADTemp & " SET provider_subgrp2_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sADTemp & ".provider_subgrp2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping' "

        sMMSql = gcODBC.OracleUpdateStatementConversion(sMMSql, "~")
        gacTransTS(10).Sql = sMMSql

        ''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Setup the filter fields
        ''''''''''''''''''''''''''''''''''''''''''''''''''''
        gacFilterFields = Nothing
        ' Two filter fields. Each SQLInfo ends in "in", and DefaultData supplies a parenthesised
        ' value list that fits after it.
        ReDim gacFilterFields(2)
        For i = 1 To UBound(gacFilterFields)
            gacFilterFields(i) = New Global.GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        Next i

        With gacFilterFields(1)
            ' The fragment refers to alias c, which is the charges alias in slot 2. It only makes
            ' sense in SQL that uses that alias.
            .SQLInfo = " and c.status in"
            .DataType = MITAREXRptFilterFields.eDITList.Charge_Status
            .FormatString = Nothing
            .DefaultData = "('B','R','U')"
            .CaptionInfo = "Charge Status"
            .SQLStatement = MITAREXRptFilterFields.eSQLStatement.Both
        End With

        With gacFilterFields(2)
            .SQLInfo = " and c.source_type in"
            .DataType = MITAREXRptFilterFields.eDITList.Standard_select
            .FormatString = Nothing
            ' The default list includes 'I', while the insert in slot 2 itself keeps only
            ' source_type 'V' rows.
            .DefaultData = "('V','I')"
            .CaptionInfo = "Charge Type"
            .SQLStatement = MITAREXRptFilterFields.eSQLStatement.Both
        End With

        'Setup the master transactions
        gcTrans = New MITAREXTransType

        ' Init runs before the fields are set, so the assignments below are not cleared by it.
        With gcTrans
            Call .Init()
            .Trans = "select"
            .Table = sADTemp
            ' Fourteen fields are selected for twelve report columns, because the Rendering column
            ' is built from the three phys_*_name fields (12 - 1 + 3 = 14).
            .Columns = "fin_class_desc, source_id, begin_date_of_service, payer_name, phys_first_name, phys_mid_name, phys_last_name, provider_subgrp1_desc, provider_subgrp2_desc, cpt4_code_id, cap_charge_amt, ffs_charge_amt, ffs_rcts_exp, charge_amt"
            ' The ORDER BY lists the same three fields as the columns with SortOrder 1, 2 and 3,
            ' in the same sequence.
            .OrderBy = "order by fin_class_desc, source_id, begin_date_of_service"

        End With

        ''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Setup the report columns
        ''''''''''''''''''''''''''''''''''''''''''''''''''''
        gacColumns = Nothing
        ReDim gacColumns(12)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New MITAREXReportColumns
            ' Every column starts with NoFiltering and keeps it unless overridden below. Payer
            ' Name and CPT4 are the two columns that never override it.
            gacColumns(i).FilterType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eFilterTypes.NoFiltering
        Next i

        'Fin Class
        i = 1

        With gacColumns(i)
            .ColumnName = "Fin Class"
            .ColumnWidth = 80
            .FilterColumn = "fin_class_desc"
            .SortOrder = 1
            ' Fin Class is the first sort key and is marked for page breaks and grouping, so rows
            ' arrive already ordered by it.
            .PageBreak = True
            .ColumnGroupBy = True
            .ColumnAlias = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eColumnAlias.fin_class_desc
            .FilterType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eFilterTypes.List
        End With
        i = i + 1

        ' Source ID EIAB
        With gacColumns(i)
            .ColumnName = "E/I/A/B"
            .ColumnWidth = 36
            .ColumnAlign = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eColumnAlign.eRight
            .FilterColumn = "source_id"
            .SortOrder = 2
            .DrillColumn = True
            .ColumnAlias = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eColumnAlias.source_id
            .FilterType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eFilterTypes.UserData
        End With
        i = i + 1

        ' Service Date
        With gacColumns(i)
            .ColumnName = "Service Date"
            .ColumnWidth = 58
            .FilterColumn = "begin_date_of_service"
            .FormatCol = 13
            .SortOrder = 3
            .ColumnAlias = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eColumnAlias.begin_date_of_service
            .FilterType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eFilterTypes.Dates
        End With
        i = i + 1

        'Payer Name
        With gacColumns(i)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .ColumnAlias = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eColumnAlias.payer_name
        End With
        i = i + 1

        'Provider Name
        With gacColumns(i)
            .ColumnName = "Rendering"
            .ColumnWidth = 80
            ' FilterColumn orders the name parts last, first, middle, while SQLColumn below lists
            ' them first, middle, last.
            .FilterColumn = "phys_last_name, phys_first_name, phys_mid_name"
            .SQLColumn = "phys_first_name, phys_mid_name, phys_last_name"
            .EmptyText = "<No Rendering>"
            .FormatCol = 16
            .ColumnAlias = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eColumnAlias.rendering
            .FilterType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eFilterTypes.List

        End With
        i = i + 1

        With gacColumns(i)
            ' The caption is read from MMGetProviderSubGrp1Name when this setup runs, not fixed
            ' text.
            .ColumnName = MMGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            ' "9" matches the statement slot that fills provider_subgrp1_desc, just as "10" below
            ' matches slot 10 for provider_subgrp2_desc.
            .SQLStatement = "9"
            .ColumnAlias = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eColumnAlias.provider_subgrp1_desc
            .FilterType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eFilterTypes.List
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = MMGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .SQLStatement = "10"
            .ColumnAlias = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eColumnAlias.provider_subgrp2_desc
            .FilterType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eFilterTypes.List
        End With
        i = i + 1

        'CPT Code
        With gacColumns(i)
            .ColumnName = "CPT4"
            .ColumnWidth = 58
            .FilterColumn = "cpt4_code_id"
            .ColumnAlias = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eColumnAlias.cpt4_code_id
        End With
        i = i + 1

        'cap charges
        With gacColumns(i)
            .ColumnName = "Cap Charges"
            .ColumnWidth = 66
            .ColumnAlign = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eColumnAlign.eRight
            ' The four money columns are all summed both per subtotal group and for the whole
            ' report.
            .SubTotal = True
            .SubTotalType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eReportTotalTypes.eSum
            .ReportTotal = True
            .ReportTotalType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eReportTotalTypes.eSum
            .FilterType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eFilterTypes.Numbers
            .FilterColumn = "cap_charge_amt"
            .FormatCol = 67
            .ColumnAlias = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eColumnAlias.cap_charge_amt
        End With
        i = i + 1

        'ffs charges
        With gacColumns(i)
            .ColumnName = "FFS Charges"
            .ColumnWidth = 66
            .ColumnAlign = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eColumnAlign.eRight
            .SubTotal = True
            .SubTotalType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eReportTotalTypes.eSum
            .ReportTotal = True
            .ReportTotalType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eReportTotalTypes.eSum
            .FilterType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eFilterTypes.Numbers
            .FilterColumn = "ffs_charge_amt"
            .FormatCol = 67
            .ColumnAlias = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eColumnAlias.ffs_charge_amt
        End With
        i = i + 1

        'ffs rcts exp
        With gacColumns(i)
            .ColumnName = "FFS Rcts Exp"
            .ColumnWidth = 66
            .ColumnAlign = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eColumnAlign.eRight
            .SubTotal = True
            .SubTotalType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eReportTotalTypes.eSum
            .ReportTotal = True
            .ReportTotalType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eReportTotalTypes.eSum
            .FilterType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eFilterTypes.Numbers
            .FilterColumn = "ffs_rcts_exp"
            .FormatCol = 67
            ' "4,5,6" lists the three statement slots that write ffs_rcts_exp.
            .SQLStatement = "4,5,6"
            .ColumnAlias = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eColumnAlias.ffs_rcts_exp
        End With
        i = i + 1

        'Total Charges
        With gacColumns(i)
            .ColumnName = "Total Charges"
            .ColumnWidth = 66
            .ColumnAlign = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eColumnAlign.eRight
            .SubTotal = True
            .SubTotalType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eReportTotalTypes.eSum
            .ReportTotal = True
            .ReportTotalType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eReportTotalTypes.eSum
            .FilterType = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eFilterTypes.Numbers
            ' On each row, charge_amt equals whichever of cap_charge_amt or ffs_charge_amt holds
            ' the amount after slot 3. Capitated rows have cap = charge and ffs = 0, and the
            ' others have ffs = charge and cap null.
            .FilterColumn = "charge_amt"
            .FormatCol = 67
            .ColumnAlias = Global.GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.eColumnAlias.charge_amt
        End With
        i = i + 1

    End Sub
End Module
