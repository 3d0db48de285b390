' Builds the SQL steps and the column layout for an event chain report, using the same shared
' globals as the other report setups. NGSetupEventChain resets gacTempTbls, gacTransTS,
' gayFilterSQLType, gcTrans and gacColumns. It stores two statements: step 1 creates one temp
' table and step 2 fills it with a row per chain and member event. gcTrans then joins that table
' to events to show member event names ordered by chain description, and gacColumns describes the
' six selected columns in matching order.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App

Imports GalraNo
Imports GalraNo.Epm
Module modEventChain
	Public Sub NGSetupEventChain()
		
		Dim ayTempTblName As String
		Dim iTransPos As Short
		Dim i As Short
		
		'Reinitialize gacColumns and gacTempTbls
		gacTempTbls = Nothing
		ReDim gacTempTbls(1)
		For i = 1 To UBound(gacTempTbls) Step 1
			gacTempTbls(i) = New BelraVo
		Next i
		
		'Setup the TempTbls Array

        ayTempTblName = gcReportMisc.GetRptTempTableName("FA")
		With gacTempTbls(1)
            .TempTblName = ayTempTblName
            .TempTblType = 1
			.TempTblAll = True
		End With
		
		'Reinitialize the TransTSType Array
		gacTransTS = Nothing
		ReDim gacTransTS(2)
		ReDim gayFilterSQLType(2)
		For i = 1 To UBound(gacTransTS) Step 1
			gacTransTS(i) = New MITAREXTransTSType
			gayFilterSQLType(i) = 1
		Next i
		
		'Create the temp table
        Dim Sql As String
        ' The table has no practice_id column, because the practice is filtered while filling it
        ' in step 2.
        Sql = gcODBC.CreateTempTableConversion(ayTempTblName, Nothing) & " (description varchar(30) null, event_chain_id uniqueidentifier null, chain_short char(3) null, mod_event_seq_ind char(1) null, details varchar(255) null, event_id uniqueidentifier null)" & gcODBC.CreateTempTableOnCommitPreserveRows()
		iTransPos = 1
		gacTransTS(iTransPos).Sql = Sql
		
		
		'Populate the temp table
		Sql = "INSERT into " & ayTempTblName & " "
		Sql += "SELECT ec.description, ec.event_chain_id, ec.chain_short, ec.mod_event_seq_ind, ec.details, ecm.event_id "
		' The outer join keeps chains that have no members, with a null event_id.
		Sql += "FROM event_chains ec LEFT OUTER JOIN event_chain_members ecm ON ec.practice_id = ecm.practice_id AND ec.event_chain_id = ecm.event_chain_id "
		Sql = Sql & "WHERE ec.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "
		iTransPos = 2
		gacTransTS(iTransPos).Sql = Sql
		
		'Reinitialize the Trans Object
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
			.Table = ayTempTblName & " fin, events ev"
			.Columns = "fin.description, fin.event_chain_id, fin.chain_short, fin.mod_event_seq_ind, fin.details, ev.event"
			' A row with a null event_id never satisfies this equality, so chains without members
			' do not appear in the report.
			.Where = "where fin.event_id = ev.event_id"
			.OrderBy = "order by fin.description"
			' FormatCol(4) on gcTrans and FormatCol on gacColumns(4) both apply 45 to the fourth
			' column, mod_event_seq_ind.
			.FormatCol(4) = CType(45, TransTypeFormat)
		End With
		
		'Reinitialize the gacColumns array
		ReDim gacColumns(6)
		For i = 1 To UBound(gacColumns) Step 1
			gacColumns(i) = New MITAREXReportColumns
			gacColumns(i).FilterType = 6
		Next i
		
		With gacColumns(1)
			.ColumnName = "Event Chain"
			.ColumnWidth = 80
			.FilterColumn = "fin.description"
			.SortOrder = 1
			' The chain column sorts first and is the only one with SkipLine set.
			.SkipLine = True
            .ColumnAlias = 993
		End With
		
		With gacColumns(2)
			.ColumnName = "Event Chain ID"
			.ColumnWidth = -1
			.FilterColumn = "fin.event_chain_id"
			.DrillColumn = True
            .ColumnAlias = 994
		End With
		
		With gacColumns(3)
			.ColumnName = "Short"
			.ColumnWidth = 40
			.FilterColumn = "fin.chain_short"
            .ColumnAlias = 990
		End With
		
		With gacColumns(4)
			.ColumnName = "SEQ"
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterColumn = "fin.mod_event_seq_ind"
            .FormatCol = 45
            .ColumnAlias = 995
		End With
		
		
		With gacColumns(5)
			.ColumnName = "Details"
			.ColumnWidth = 240
			.FilterColumn = "fin.details"
            .ColumnAlias = 986
		End With
		
		With gacColumns(6)
			.ColumnName = "Mem Events"
			.ColumnWidth = 80
			.FilterColumn = "ev.event"
			' A chain with several member events yields one row per member, and this column is
			' flagged as a repeat column.
			.RepeatColumn = True
            .ColumnAlias = 996
		End With
		
	End Sub
End Module
