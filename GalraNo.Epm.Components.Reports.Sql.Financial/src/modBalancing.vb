' Sets up a per-practice balancing report by filling shared global arrays rather than running any
' SQL itself. NGSetupBalancing registers one temp table and six SQL steps in gacTransTS: a create,
' four inserts that each fill a single amount column for the current practice, and an update that
' copies in the practice name. It then adds four date filters, each tied to one insert step, along
' with the final grouped select in gcTrans and six display columns. Each insert adds its own row
' holding only one amount, so the final select must group and sum to fold them together.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Sql
Imports GalraNo.Epm.Components.Reports.TempTables
Module modBalancing
	
	Public Sub NGSetupBalancing()
		
		Dim lCtr As Short
		
		Dim sProcessDateLow, sProcessDateHigh As String
		Dim sTableAllName As String
		Dim sSql As String
		
		' The first six characters of the database date (year and month) plus "01" give the first
		' day of the current month, and MMGetReportMonthEnd derives the high end of the default
		' range from it.
		sProcessDateLow = Left(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
		sProcessDateHigh = MMGetReportMonthEnd(sProcessDateLow)
		
		' ReDim drops any earlier contents, and the loops start at 1, so element 0 of each array
		' stays unused.
		ReDim gacTempTbls(1)
		
		For lCtr = 1 To UBound(gacTempTbls)
			gacTempTbls(lCtr) = New BelraVo
		Next lCtr
		
		sTableAllName = gcReportMisc.GetRptTempTableName("FI")
		With gacTempTbls(1)
			.TempTblName = sTableAllName
			.TempTblType = BelraVo.TempTableTypes.CreateInsert
			.TempTblAll = True
		End With
		
		ReDim gacTransTS(6)
		' Every step gets the Where filter type, including the create and update steps, which have
		' no filter attached below.
		ReDim gayFilterSQLType(6)
		For lCtr = 1 To UBound(gacTransTS)
			gacTransTS(lCtr) = New MITAREXTransTSType
			gayFilterSQLType(lCtr) = FilterSQLTypes.Where
		Next lCtr
		
		' All amount columns are nullable because each later insert fills exactly one of them and
		' leaves the other three null.
		sSql = gcODBC.CreateTempTableConversion(sTableAllName, Nothing) & " (practice_id char(4) null, practice_name varchar(40) null, charge_amt numeric(19,2) null, paid_amt numeric(19,2) null, adj_amt numeric(19,2) null, refund_amt numeric(19,2) null)" & gcODBC.CreateTempTableOnCommitPreserveRows()
		gacTransTS(1).Sql = sSql
		
		' Single quotes in PracticeID are doubled so that a quote stays inside the string literal.
		sSql = "INSERT into " & sTableAllName & "(practice_id, charge_amt) "
		sSql = sSql & "SELECT c.practice_id, sum(isnull(amt,0)) "
		sSql = sSql & "FROM charges c "
		sSql = sSql & "WHERE c.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "
		sSql = sSql & "GROUP BY c.practice_id"
		gacTransTS(2).Sql = sSql
		
		' The paid, adjustment and refund steps share one join and differ only in t.type ('C',
		' 'A', 'R') and the summed column. Only posted detail rows (post_ind 'Y') are counted.
		sSql = "INSERT into " & sTableAllName & "(practice_id, paid_amt) "
		sSql = sSql & "SELECT t.practice_id, sum(isnull(td.paid_amt,0)) "
		sSql = sSql & "FROM transactions t, trans_detail td "
		sSql = sSql & "WHERE t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "
		sSql = sSql & "and td.trans_id = t.trans_id "
		sSql = sSql & "and td.post_ind = 'Y' "
		sSql = sSql & "and t.type = 'C' "
		sSql = sSql & "GROUP BY t.practice_id"
		gacTransTS(3).Sql = sSql
		
		sSql = "INSERT into " & sTableAllName & "(practice_id, adj_amt) "
		sSql = sSql & "SELECT t.practice_id, sum(isnull(td.adj_amt,0)) "
		sSql = sSql & "FROM transactions t, trans_detail td "
		sSql = sSql & "WHERE t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "
		sSql = sSql & "and td.trans_id = t.trans_id "
		sSql = sSql & "and td.post_ind = 'Y' "
		sSql = sSql & "and t.type = 'A' "
		sSql = sSql & "GROUP BY t.practice_id"
		gacTransTS(4).Sql = sSql
		
		sSql = "INSERT into " & sTableAllName & "(practice_id, refund_amt) "
		sSql = sSql & "SELECT t.practice_id, sum(isnull(td.adj_amt,0)) "
		sSql = sSql & "FROM transactions t, trans_detail td "
		sSql = sSql & "WHERE t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
		sSql = sSql & "and td.trans_id = t.trans_id "
		sSql = sSql & "and td.post_ind = 'Y' "
		sSql = sSql & "and t.type = 'R' "
		sSql = sSql & "GROUP BY t.practice_id"
		gacTransTS(5).Sql = sSql
		
		' This step must run after the inserts so that every row they added receives the name used
		' for grouping.
		sSql = "UPDATE " & sTableAllName & " SET practice_name = p.practice_name FROM practice p WHERE " & sTableAllName & ".practice_id = p.practice_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(6).Sql = sSql
		
		ReDim gacFilterFields(4)
		For lCtr = 1 To UBound(gacFilterFields)
			gacFilterFields(lCtr) = New MITAREXRptFilterFields
		Next lCtr
		
		' SQLStatement ties each filter to a gacTransTS step. The charges insert (step 2) filters
		' on c.closing_date, and steps 3 to 5 filter on t.closing_date. Each default is a quoted
		' low and high pair joined by "and".
		With gacFilterFields(1)
			.SQLInfo = " c.closing_date "
			.DataType = FilterFieldDataTypes.DateField
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & sProcessDateLow & "' and '" & sProcessDateHigh & "'"
			.CaptionInfo = "Process Dt"
			.SQLStatement = 2
			.DateType = MITAREXRptFilterFields.FilterDateTypes.Standard_Date
			.IncludeFilter = True
		End With
		
		With gacFilterFields(2)
			.SQLInfo = " t.closing_date "
			.DataType = FilterFieldDataTypes.DateField
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & sProcessDateLow & "' and '" & sProcessDateHigh & "'"
			.CaptionInfo = "Process Dt"
			.SQLStatement = 3
			.DateType = MITAREXRptFilterFields.FilterDateTypes.Standard_Date
			.IncludeFilter = True
		End With
		
		With gacFilterFields(3)
			.SQLInfo = " t.closing_date "
			.DataType = FilterFieldDataTypes.DateField
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & sProcessDateLow & "' and '" & sProcessDateHigh & "'"
			.CaptionInfo = "Process Dt"
			.SQLStatement = 4
			.DateType = MITAREXRptFilterFields.FilterDateTypes.Standard_Date
			.IncludeFilter = True
		End With
		
		With gacFilterFields(4)
			.SQLInfo = " t.closing_date "
			.DataType = FilterFieldDataTypes.DateField
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & sProcessDateLow & "' and '" & sProcessDateHigh & "'"
			.CaptionInfo = "Process Dt"
			.SQLStatement = 5
			.DateType = MITAREXRptFilterFields.FilterDateTypes.Standard_Date
			.IncludeFilter = True
		End With
		
		' Summing with isnull merges the separate per-insert rows into one line per practice name.
		' The last expression adds all four sums as stored, so rows holding charge 100 and
		' adjustment -20 give a total of 80.
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
			.Table = sTableAllName
			.Columns = "practice_name, sum(isnull(charge_amt,0)), sum(isnull(paid_amt,0)), sum(isnull(adj_amt,0)), sum(isnull(refund_amt,0)), sum(isnull(charge_amt,0)) + sum(isnull(paid_amt,0)) + sum(isnull(adj_amt,0)) + sum(isnull(refund_amt,0))"
			.OrderBy = "group by practice_name order by practice_name"
		End With
		
		' The six columns follow the six select expressions in gcTrans, in the same order.
		ReDim gacColumns(6)
		For lCtr = 1 To UBound(gacColumns)
			gacColumns(lCtr) = New MITAREXReportColumns
		Next lCtr
		With gacColumns(1)
			.ColumnName = "Prac Name"
			.ColumnWidth = 93
			.FilterColumn = "practice_name"
			.SortOrder = 1
			.SQLStatement = "6"
			.ColumnAlias = 1
		End With
		
		' Columns 2 to 6 each carry a currency format with a minus sign for negatives and request
		' both subtotals and a report total of type 1.
		With gacColumns(2)
			.ColumnName = "Chg Amt"
			.ColumnWidth = 66
			.FilterColumn = "charge_amt"
			.ColumnFormat = "$#,##0.00;-$#,##0.00"
			.SubTotal = True
			.SubTotalType = 1
			.ReportTotal = True
			.ReportTotalType = 1
			.ColumnAlias = 125
		End With
		
		With gacColumns(3)
			.ColumnName = "Pay Amt"
			.ColumnWidth = 66
			.FilterColumn = "paid_amt"
			.ColumnFormat = "$#,##0.00;-$#,##0.00"
			.SubTotal = True
			.SubTotalType = 1
			.ReportTotal = True
			.ReportTotalType = 1
			.ColumnAlias = 257
		End With
		
		With gacColumns(4)
			.ColumnName = "Adj Amt"
			.ColumnWidth = 66
			.FilterColumn = "adj_amt"
			.ColumnFormat = "$#,##0.00;-$#,##0.00"
			.SubTotal = True
			.SubTotalType = 1
			.ReportTotal = True
			.ReportTotalType = 1
			.ColumnAlias = 256
		End With
		
		With gacColumns(5)
			.ColumnName = "Ref Amt"
			.ColumnWidth = 66
			.FilterColumn = "refund_amt"
			.ColumnFormat = "$#,##0.00;-$#,##0.00"
			.SubTotal = True
			.SubTotalType = 1
			.ReportTotal = True
			.ReportTotalType = 1
			.ColumnAlias = 258
		End With
		
		' The per-row filter expression mirrors the select's total, with isnull turning missing
		' amounts into 0 so that a single null never blanks the sum.
		With gacColumns(6)
			.ColumnName = "Total"
			.ColumnWidth = 66
			.FilterColumn = "isnull(charge_amt,0) + isnull(paid_amt,0) + isnull(adj_amt,0) + isnull(refund_amt,0)"
			.ColumnFormat = "$#,##0.00;-$#,##0.00"
			.SubTotal = True
			.SubTotalType = 1
			.ReportTotal = True
			.ReportTotalType = 1
			.ColumnAlias = 430
		End With
		
	End Sub
End Module
