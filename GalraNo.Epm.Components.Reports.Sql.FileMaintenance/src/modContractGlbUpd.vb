' Prepares the global settings for a contract global-update report. It gets one temp table name
' and uses it in three places: the statement that creates the table, the statement that fills it,
' and the final SELECT. The fill statement joins the caller's source table to contract_mstr.
' Results are written to shared globals: gacTempTbls, gacTransTS, gayFilterSQLType, gcTrans and
' gacColumns. Each array is redimensioned to n and filled from index 1, so slot 0 is left unset.
' The 23 column entries follow the same order as the SELECT column list.
#Region "Imports"

Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Odbc

#End Region

Module modContractGlbUpd
	''' <summary>
	''' sTempTbl is the name of a source table that must have the old_ and new columns read by the
	''' INSERT. Its name is pasted straight into the SQL. bFacility only changes the column
	''' captions. Neither parameter is assigned, although both are passed ByRef.
	''' </summary>
	Public Sub NGSetupContractGlbUpd(ByRef sTempTbl As String, ByRef bFacility As Boolean)

		'************************************************************************************************
		'   Procedure:      NGSetupContractGlbUpd
		'   Description:    Build out the array to be used in creating the Full SQL String for this
		'                       report
		'   Created:        3/16/2007
		'   Returns:        N/A
		'************************************************************************************************

		Dim iTblCtr As Short
		Dim iColCtr As Short
        Dim sTableName As String
        Dim sFacility As String
        Dim sNewFacility As String

        ' These prefixes start most of the Old/New caption pairs. For example, with bFacility True
        ' the caption is "Old Facility Participating Allowed Amount"; with False it is "Old
        ' Participating Allowed Amount".
        If bFacility = True Then
            sFacility = "Old Facility "
            sNewFacility = "New Facility "
        Else
            sFacility = "Old "
            sNewFacility = "New "
        End If

		'*******************************************************
		'   1.  Define Temp Tables & Setup Tables Array
		'*******************************************************

		'   1a. Define Temp Tables
		ReDim gacTempTbls(1)
		' ReDim gacTempTbls(1) gives indices 0 and 1. Only index 1 gets a BelraVo object.
		For iTblCtr = 1 To UBound(gacTempTbls)
			gacTempTbls(iTblCtr) = New BelraVo
		Next iTblCtr

		'   Facility Contract 1
		sTableName = gcReportMisc.GetRptTempTableName("FC")
		' This one temp table (type 1, TempTblAll True) holds every row the report selects.
		With gacTempTbls(1)
			.TempTblName = sTableName
			.TempTblType = 1
			.TempTblAll = True
        End With


		'   1b. Set up Tables Array
		ReDim gacTransTS(2)
		' Two statements run in order: the temp-table create built below, then the INSERT. Each
		' statement gets filter SQL type 1.
		ReDim gayFilterSQLType(2)

		For iTblCtr = 1 To UBound(gacTransTS)
			gacTransTS(iTblCtr) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
			gayFilterSQLType(iTblCtr) = 1
        Next iTblCtr

		'   Facility Contract 1
		gacTransTS(1).Sql = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sTableName, Nothing) & " (contract_id UNIQUEIDENTIFIER, contract_desc varchar(50), cpt4_code_id VARCHAR(13), description VARCHAR(50), old_eff_date CHAR(8), old_exp_date CHAR(8), eff_date CHAR(8), exp_date CHAR(8), old_allowed_amt_par numeric(19, 3), allowed_amt_par numeric(19, 3), old_reimbursed_amt_par numeric(19, 3), reimbursed_amt_par numeric(19, 3), old_reimbursed_amt_nonpar numeric(19, 3), reimbursed_amt_nonpar numeric(19, 3), old_capitation char(9), capitation char(9), old_refer_ind char(1), refer_ind char(1), old_auth_ind char(1), auth_ind char(1), old_copay numeric(19, 2), copay numeric(19, 2), old_co_pay_ind char(1), co_pay_ind char(1) )" & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()
        ' The create statement just above defines 24 columns, and this INSERT lists the same 24 in
        ' the same order. contract_desc comes from cm.description. The source description column
        ' is qualified with sTempTbl because contract_mstr also has a description. Because the
        ' WHERE clause is an inner join, source rows with no matching contract_mstr row are
        ' dropped. The two capitation CASE expressions differ. Old: 'Y' gives 'Capitated', 'N'
        ' gives 'FFS', and anything else (including NULL) gives ''. New: 'Y' gives 'Capitated',
        ' and everything else, NULL included, gives 'FFS'.
        gacTransTS(2).Sql = "INSERT INTO " & sTableName & "(contract_id, contract_desc, cpt4_code_id, description, old_eff_date, old_exp_date, eff_date, exp_date, old_allowed_amt_par, allowed_amt_par, old_reimbursed_amt_par, reimbursed_amt_par, old_reimbursed_amt_nonpar, reimbursed_amt_nonpar, old_capitation, capitation, old_refer_ind, refer_ind, old_auth_ind, auth_ind, old_copay, copay, old_co_pay_ind, co_pay_ind )" &
                           "SELECT cm.contract_id, cm.description, cpt4_code_id, " &
                            sTempTbl & ".description, old_eff_date, old_exp_date, " &
                            sTempTbl & ".eff_date, " &
                            sTempTbl & ".exp_date, old_allowed_amt_par, allowed_amt_par, old_reimbursed_amt_par, reimbursed_amt_par, old_reimbursed_amt_nonpar, reimbursed_amt_nonpar, (Case when old_capitation_ind = 'Y' then 'Capitated' when old_capitation_ind = 'N' then 'FFS' else '' end), (Case when capitation_ind = 'Y' then 'Capitated' else 'FFS' end), old_refer_ind, refer_ind, old_auth_ind, auth_ind, old_copay, copay, old_co_pay_ind, co_pay_ind " &
                           "FROM " & sTempTbl & ", contract_mstr cm WHERE " & sTempTbl & ".contract_id = cm.contract_id "

        '*******************************************************
        '   2.  Define SQL Statement component records
        '*******************************************************

        '   2a. Define Transaction Type record

        gcTrans = New MITAREXTransType
		' The report reads back from the temp table. contract_id is left out, leaving 23 columns
		' that match the 23 gacColumns entries one for one. Rows are ordered by contract name,
		' then CPT4 code.
		With gcTrans
			.Init()
			.Trans = "SELECT"
			.Table = sTableName
			.Columns = "contract_desc, cpt4_code_id, description, old_eff_date, old_exp_date, eff_date, exp_date, old_allowed_amt_par, allowed_amt_par, old_reimbursed_amt_par, reimbursed_amt_par, old_reimbursed_amt_nonpar, reimbursed_amt_nonpar, old_capitation, capitation, old_refer_ind, refer_ind, old_auth_ind, auth_ind, old_copay, copay, old_co_pay_ind, co_pay_ind "
            .OrderBy = "ORDER BY contract_desc, cpt4_code_id "
        End With


		'   2b. Add Column Records

		ReDim gacColumns(23)

		' Every column starts with FilterType 6. Later entries override it with 2 for the date
		' columns or 5 for the money columns and the new capitation column. Entries without an
		' override keep 6.
		For iColCtr = 1 To UBound(gacColumns)
			gacColumns(iColCtr) = New MITAREXReportColumns
			gacColumns(iColCtr).FilterType = 6
		Next iColCtr

		iColCtr = 1
		' The contract name column is the only one with ColumnGroupBy and PageBreak set, and it
		' has SortOrder 1. This matches the first ORDER BY key.
		With gacColumns(iColCtr)
			.ColumnName = "Contract Name"
			.ColumnWidth = 106
            .ColumnGroupBy = True
			.FilterColumn = "contract_desc"
			.ColumnAlias = 1373
			.SortOrder = 1
			.PageBreak = True
		End With

		iColCtr = iColCtr + 1
		' SortOrder 3 is set here. No column in this procedure is given SortOrder 2.
		With gacColumns(iColCtr)
			.ColumnName = "CPT4"
            .ColumnWidth = 72
			.FilterColumn = "cpt4_code_id"
			.ColumnAlias = 1307
			.SortOrder = 3
		End With

		iColCtr = iColCtr + 1
		With gacColumns(iColCtr)
			.ColumnName = "CPT4 Desc"
            .ColumnWidth = 106
			.FilterColumn = "description"
			.ColumnAlias = 117
		End With

		iColCtr = iColCtr + 1
		With gacColumns(iColCtr)
			' The four date columns are stored as CHAR(8). Each uses FormatCol 13 and date filter
			' type 2.
			.ColumnName = "Old Eff Dt"
			.ColumnWidth = 58
			.FilterColumn = "old_eff_date"
			.FormatCol = 13
			.ColumnAlias = 1617
			.FilterType = 2
		End With

		iColCtr = iColCtr + 1
		With gacColumns(iColCtr)
			.ColumnName = "Old Exp Dt"
			.ColumnWidth = 58
			.FilterColumn = "old_exp_date"
			.FormatCol = 13
			.ColumnAlias = 1616
			.FilterType = 2
		End With

		iColCtr = iColCtr + 1
		With gacColumns(iColCtr)
			.ColumnName = "Eff Dt"
			.ColumnWidth = 58
			.FilterColumn = "eff_date"
			.FormatCol = 13
            .ColumnAlias = 1308
			.FilterType = 2
		End With

		iColCtr = iColCtr + 1
		With gacColumns(iColCtr)
			.ColumnName = "Exp Dt"
			.ColumnWidth = 58
			.FilterColumn = "exp_date"
			.FormatCol = 13
            .ColumnAlias = 1309
			.FilterType = 2
		End With

        'Allowed Amount Participating
        iColCtr = iColCtr + 1
        ' The format string has a positive and a negative section. For example, 1234.5 renders as
        ' $1,234.50 and -3 renders as -$3.00.
        With gacColumns(iColCtr)
            .ColumnName = sFacility & "Participating Allowed Amount"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "old_allowed_amt_par"
            .ColumnAlias = 1826
            .FilterType = 5
        End With

        iColCtr = iColCtr + 1
        With gacColumns(iColCtr)
            .ColumnName = sNewFacility & "Participating Allowed Amount"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "allowed_amt_par"
            .ColumnAlias = 1310
            .FilterType = 5
        End With
        'old Reimbursement Participating
        iColCtr = iColCtr + 1
        With gacColumns(iColCtr)
            ' This caption pairs "Reimbursement" with "Allowed Amount", but the column shown is
            ' old_reimbursed_amt_par.
            .ColumnName = sFacility & "Reimbursement Allowed Amount"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "old_reimbursed_amt_par"
            .ColumnAlias = 1827
            .FilterType = 5
        End With
        'new Reimbursement Participating

        iColCtr = iColCtr + 1
        With gacColumns(iColCtr)
            .ColumnName = sNewFacility & "Reimbursement Allowed Amount"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "reimbursed_amt_par"
            .ColumnAlias = 1311
            .FilterType = 5
        End With

        'Allowed Amount Non-Participating
        iColCtr = iColCtr + 1
        With gacColumns(iColCtr)
            ' The old non-participating caption says "Non Reimbursement". Its new counterpart
            ' below says "Non Participating". Both columns come from reimbursed_amt_nonpar values.
            .ColumnName = sFacility & "Non Reimbursement Allowed Amount"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "old_reimbursed_amt_nonpar"
            .ColumnAlias = 1828
            .FilterType = 5
        End With

        iColCtr = iColCtr + 1
        With gacColumns(iColCtr)
            .ColumnName = sNewFacility & "Non Participating Allowed Amount"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "reimbursed_amt_nonpar"
            .ColumnAlias = 1677
            .FilterType = 5
        End With
        'old and new Capitation Value

        iColCtr = iColCtr + 1
        ' Both capitation captions use fixed "Old"/"New" text, whatever bFacility is. They show
        ' the text produced by the CASE expressions. This old column keeps FilterType 6, while the
        ' new one is set to 5.
        With gacColumns(iColCtr)
            .ColumnName = "Old Capitation Value"
            .ColumnWidth = 60
            .ColumnAlign = 2
            .FilterColumn = "old_capitation"
            .ColumnAlias = 1829
        End With


        iColCtr = iColCtr + 1
        With gacColumns(iColCtr)
            .ColumnName = "New Capitation Value"
            .ColumnWidth = 60
            .ColumnAlign = 2
            .FilterColumn = "capitation"
            .ColumnAlias = 1334
            .FilterType = 5
        End With

        '******  old and new Ref ************'

        iColCtr = iColCtr + 1
		' The Ref, Auth and Copay Ind columns hold char(1) indicators. Each is 24 wide, centered
		' with ColumnAlign 2 like the other right-hand columns, and uses FormatCol 45.
		With gacColumns(iColCtr)
			.ColumnName = sFacility & "Ref"
			.ColumnWidth = 24
			.ColumnAlign = 2
			.FormatCol = 45
			.FilterColumn = "old_refer_ind"
            .ColumnAlias = 1326
		End With

        iColCtr = iColCtr + 1
		With gacColumns(iColCtr)
			.ColumnName = sNewFacility & "Ref"
			.ColumnWidth = 24
			.ColumnAlign = 2
			.FormatCol = 45
			.FilterColumn = "refer_ind"
            .ColumnAlias = 1676
		End With

		iColCtr = iColCtr + 1
		With gacColumns(iColCtr)
            .ColumnName = sFacility & "Auth"
			.ColumnWidth = 24
			.ColumnAlign = 2
			.FormatCol = 45
			.FilterColumn = "old_auth_ind"
            .ColumnAlias = 1327
		End With

		iColCtr = iColCtr + 1
		With gacColumns(iColCtr)
            .ColumnName = sNewFacility & "Auth"
            .ColumnWidth = 24
            .ColumnAlign = 2
            .FormatCol = 45
            .FilterColumn = "auth_ind"
            .ColumnAlias = 1675
        End With

        'old copay amount

        iColCtr = iColCtr + 1
        ' The copay columns come from numeric(19, 2) fields and use the same currency format as
        ' the other amount columns. They are wider, at 80, than the 66 used for the amount
        ' columns.
        With gacColumns(iColCtr)
            .ColumnName = sFacility & "Copay Amt"
            .ColumnWidth = 80
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "old_copay"
            .ColumnAlias = 1830
            .FilterType = 5
        End With

        'new copay amount

        iColCtr = iColCtr + 1
        With gacColumns(iColCtr)
            .ColumnName = sNewFacility & "Copay Amt"
            .ColumnWidth = 80
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "copay"
            .ColumnAlias = 284
            .FilterType = 5
        End With
        ' old copay_ind
        iColCtr = iColCtr + 1
        With gacColumns(iColCtr)
            .ColumnName = sFacility & "Copay Ind"
            .ColumnWidth = 24
            .ColumnAlign = 2
            .FormatCol = 45
            .FilterColumn = "old_co_pay_ind"
            .ColumnAlias = 1831
        End With
        ' new copay_ind
        iColCtr = iColCtr + 1
        ' This is the 23rd entry, the last slot of gacColumns. It corresponds to co_pay_ind, the
        ' last name in the SELECT column list.
        With gacColumns(iColCtr)
            .ColumnName = sNewFacility & "Copay Ind"
            .ColumnWidth = 24
            .ColumnAlign = 2
            .FormatCol = 45
            .FilterColumn = "co_pay_ind"
            .ColumnAlias = 1323
        End With
        iColCtr = iColCtr + 1

    End Sub


End Module
