' Creates the temp table that holds one report filter list and then indexes it, choosing the
' columns and key from a list type code. CreateRptTempTable runs a CREATE statement through mcODBC
' by passing DBExecManyTS an array whose only filled slot is 1. It repeats the statement on
' mcODBCRS when that connection points at a different server and has a database name. It then
' builds a CREATE INDEX named XPK plus the table name and sends it to the same connections. The
' statement prefixes and the create's trailing clause come from mcODBC helpers, so this code
' writes only the column lists and key columns. Every path, including errors and unrecognised
' types, ends at ExitSub, which releases the array and calls mcMisc.ReRaiseError.
#Region "Imports"

Imports GalraNo.Epm.Base

Imports GalraNo.Epm.Components.Misc

Imports GalraNo.Epm.Components.Odbc

#End Region

Partial Public Class MITAREXReportMisc
	Inherits NGEPMBase

	'****************************************************************
	'   Purpose:    Create temp tables
	'****************************************************************
	Public Sub CreateRptTempTable(ByVal iType As Integer, ByVal sName As String)
		' Any error raised after this line jumps to ErrorHandler. That handler goes on to ExitSub
		' without Resume, so a failing CREATE TABLE also skips the index and any second-server
		' step that would have followed it.
		On Error GoTo ErrorHandler

		' Holds the statement passed to DBExecManyTS. It is rebuilt for the index step, so the
		' same variable carries first the table statement and then the index statement.
		Dim ObjectsArray() As MITAREXTransTSType
		' Receives each execution result. Only the Practices case reads it; every other case
		' overwrites it and then goes on regardless of its value.
		Dim ReturnValue As Short

		' Build the SQL Create Table Clause
		ObjectsArray = Nothing
		' ReDim with an upper bound of 1 makes slots 0 and 1. Only slot 1 is filled in every
		' branch, and slot 0 stays Nothing.
		ReDim ObjectsArray(1)
		' ReDim of an array of objects leaves each slot as Nothing, so slot 1 needs a new instance
		' before its Sql property can be set without raising an error.
		ObjectsArray(1) = New MITAREXTransTSType

		' VB runs only the first Case whose list contains iType. Values from ListItemType and
		' ReportTempTbls are mixed in these lists, so a value that also appears in an earlier Case
		' gets that earlier table shape.
		Select Case iType
			' Practices keys on a fixed-width four-character practice_id that cannot be null, and
			' it is the only case whose index depends on the execution result.
			Case ListItemType.dbReportPractices
				' The full statement is the prefix from CreateTempTableConversion(sName, Nothing),
				' then the column list in parentheses, then the clause from
				' CreateTempTableOnCommitPreserveRows. For sName = rpt_prac it reads prefix, "
				' (practice_id char(4) not null) ", suffix.
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (practice_id char(4) not null) " & mcODBC.CreateTempTableOnCommitPreserveRows()
				' Unlike the later cases, the raw DBExecManyTS result is kept here without going
				' through mcMisc.Process, and the -1 check below tests it directly.
				ReturnValue = mcODBC.DBExecManyTS(ObjectsArray, False, False)
				' The table is created a second time only when a second connection exists, sits on
				' a different server, and has a database name (DBName not equal to vbNullString).
				' A session temp table on one server is not visible from the other. If both
				' DBServer values match, the table is created once.
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					' This overwrites the first server's result, so the -1 test below sees the
					' second server's outcome whenever this branch runs.
					ReturnValue = mcODBCRS.DBExecManyTS(ObjectsArray, False, False)
				End If
				' The array is cleared and a fresh element is created, so the index statement
				' starts from a new object instead of the one used to create the table.
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				' The index is built only when the last execution returned -1. For example, mcODBC
				' returns -1 and mcODBCRS is not used, so the index is built. If mcODBCRS runs and
				' returns any other value, no index is made on either server.
				If ReturnValue = -1 Then
					' The index is named XPK followed by the table name. For sName = rpt_prac the
					' text after the prefix is " XPKrpt_prac ON rpt_prac(practice_id)". The
					' leading space separates the name from whatever CreateIndexConversion
					' returns.
					ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(practice_id)"
				Else
					' Going straight to ExitSub skips the shared index execution after the Select,
					' so neither connection gets an index for Practices in this outcome.
					GoTo ExitSub
				End If
			' From this case on, each create result passes through mcMisc.Process before it is
			' stored. The index statement is then built whatever value comes back.
			Case ListItemType.dbReportProviders, ReportTempTbls.mmReferPhysTempTbl
				' Providers, and the report filters' referring providers. provider_id is declared null here. other_tab_ind is carried as a second column
				' but is not part of the index key built below.
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (provider_id uniqueidentifier null, other_tab_ind char(1) null) " & mcODBC.CreateTempTableOnCommitPreserveRows()
				' Wrapping the call in mcMisc.Process means the Short stored here is whatever
				' Process returns for the DBExecManyTS result, not necessarily the raw value.
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				' The key column is nullable, so rows with no provider_id are accepted and still
				' appear in the index.
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(provider_id)"
			' Provider subgroupings 1 and 2 each get a separate table whose single
			' uniqueidentifier column, named for its level, cannot be null.
			Case ListItemType.dbReportProviderSubgrouping1
				' No space follows the closing parenthesis here, unlike the Practices statement.
				' The text from CreateTempTableOnCommitPreserveRows is appended directly after it.
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (provider_subgrouping1 uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(provider_subgrouping1)"
			' Same shape as subgrouping 1, with the column and index key named
			' provider_subgrouping2.
			Case ListItemType.dbReportProviderSubgrouping2
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (provider_subgrouping2 uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(provider_subgrouping2)"
			' Payer subgroupings follow the provider subgrouping pattern: one required
			' uniqueidentifier column that is also the whole index key.
			Case ListItemType.dbReportPayerSubgrouping1
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (payer_subgrouping1 uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(payer_subgrouping1)"
			' Level 2 payer subgrouping; only the column name differs from level 1.
			Case ListItemType.dbReportPayerSubgrouping2
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (payer_subgrouping2 uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(payer_subgrouping2)"
			' These five provider list types share one nullable provider_id column. That differs
			' from ReservedProviders further down, which declares the same column not null.
			Case ListItemType.dbReportContractProviders, ListItemType.dbReportContractGroupProviders, ListItemType.dbReportClientProviders, ListItemType.dbReportAgencyProviders, ListItemType.dbReportAgencyPracticeProviders
				' There is no other_tab_ind column here, unlike the Providers table above, so
				' these tables carry provider identifiers only.
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (provider_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				' The index key is provider_id alone, matching the single column created above.
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(provider_id)"
			' Specialty keys on a short text code of up to five characters rather than a
			' uniqueidentifier, and the column allows null.
			Case ListItemType.dbReportSpecialty
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (specialty_code varchar(5) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(specialty_code)"
			' Financial classes and insurance share one table shape. The identifier is stored as
			' fixed 36-character text instead of a uniqueidentifier, so comparisons against it are
			' text comparisons.
			Case ListItemType.dbReportFinClasses, ListItemType.dbReportInsurance
				' Declared not null, so every inserted row must supply a fin_class_id.
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (fin_class_id char(36) not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(fin_class_id)"
			' Patient types use a required uniqueidentifier key.
			Case ListItemType.dbReportPatientTypes
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (pat_type_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(pat_type_id)"
			' Transactions, adjustment codes, charge labels and pay labels all load into the same
			' tran_code_id column, so one table shape serves four list types.
			Case ListItemType.dbReportTransactions, ListItemType.dbReportAdjCodes, ListItemType.dbReportChargeLabel, ListItemType.dbReportPayLabel
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (tran_code_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(tran_code_id)"
			' Locations carry other_tab_ind like Providers.
			Case ListItemType.dbReportLocations
				' location_id has no null or not null keyword, so its nullability is left to the
				' server's default for the connection.
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (location_id uniqueidentifier, other_tab_ind char(1) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				' This is the only case that passes False as the first argument to
				' CreateIndexConversion. Its index prefix can therefore differ from all the other
				' cases, which pass True, True.
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(False, True) & " XPK" & sName & " ON " & sName & "(location_id)"
			' Location subgrouping 1 follows the subgrouping pattern: one required
			' uniqueidentifier that is also the index key.
			Case ListItemType.dbReportLocationSubgrouping1
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (location_subgrouping1 uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(location_subgrouping1)"
			' Location subgrouping 2; only the column name differs from level 1.
			Case ListItemType.dbReportLocationSubgrouping2
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (location_subgrouping2 uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(location_subgrouping2)"
			' Reason code subgrouping 1 stores a required uniqueidentifier whose column name ends
			' in _id, unlike the provider and payer subgrouping columns.
			Case ListItemType.dbReportReasonCode1
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (reason_code_subgrouping1_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(reason_code_subgrouping1_id)"
			' Reason code subgrouping 2; same shape as level 1 with its own column name.
			Case ListItemType.dbReportReasonCode2
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (reason_code_subgrouping2_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(reason_code_subgrouping2_id)"
			' Five payer list types and the filter screen's other payer tabs (responsible, primary, secondary and
			' tertiary payer, which 229 fills as it fills the payers) share this shape, a required payer_id plus an
			' optional other_tab_ind. Only payer_id is in the index key.
			Case ListItemType.dbReportPayers, ListItemType.dbReportContractPayers, ListItemType.dbReportContractGroupPayers, ListItemType.dbReportClientPayers, ListItemType.dbReportRecallPayers,
				ReportTempTbls.mmRespPayerTempTbl, ReportTempTbls.mmPayerNameTempTbl, ReportTempTbls.mmPayerSecNameTempTbl, ReportTempTbls.mmPayerTertNameTempTbl
				' payer_id must be present in every row, since the not null constraint rejects
				' inserts without it. other_tab_ind may be left null.
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (payer_id uniqueidentifier not null, other_tab_ind char(1) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				' Because the key is payer_id alone, rows that differ only in other_tab_ind share
				' the same key value.
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(payer_id)"
			' Primary payer uses a narrower shape than the payer group above: payer_id only, with
			' no other_tab_ind column.
			Case ListItemType.dbReportPrimaryPayer
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (payer_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(payer_id)"
			' Secondary payer is identical to primary payer in columns and key.
			Case ListItemType.dbReportSecondaryPayer
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (payer_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(payer_id)"
			' Departments and accountable departments share a required department_id column.
			Case ListItemType.dbReportDepartments, ListItemType.dbReportAccountableDept
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (department_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(department_id)"
			' Resources key on a required resource_id.
			Case ListItemType.dbReportResources
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (resource_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(resource_id)"
			' Events key on a required event_id.
			Case ListItemType.dbReportEvent
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (event_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(event_id)"
			' Event categories key on a required category_id.
			Case ListItemType.dbReportEventCategory
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (category_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(category_id)"
			' Library, all-libraries, the list tabs' library types and numeric reason code types all use a
			' required library_id column.
			Case ListItemType.dbReportLibrary, ListItemType.dbReportAllLibraries, ListItemType.dbReportReasonCodeNumeric,
				ReportTempTbls.mmSimLibTempTbl, ReportTempTbls.mmDiagLibTempTbl, ReportTempTbls.mmReasonCodeLibTempTbl,
				ReportTempTbls.mmPOSLibTempTbl, ReportTempTbls.mmTOSLibTempTbl, ReportTempTbls.mmClaimEditLibTempTbl,
				ReportTempTbls.mmSubmitterProfileLibTempTbl, ReportTempTbls.mmClaimPrintingLibTempTbl,
				ReportTempTbls.mmRemitProfileTempTbl, ReportTempTbls.mmSimPriceTemplateLibTempTbl
				' library_id is declared not null here. The denial action, denial code and status
				' code cases below declare a column with the same name as nullable.
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (library_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				' The index covers library_id alone for every list and ReportTempTbls type grouped
				' into this case.
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(library_id)"
			' Contracts and agency contracts share a required contract_id column.
			Case ListItemType.dbReportContracts, ListItemType.dbReportAgencyContracts
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (contract_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(contract_id)"
			' Client primary physicians are filtered by a name of up to 80 characters rather than
			' an identifier, so the index is on text.
			Case ListItemType.dbReportClientPrimPhys
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (primary_phys_name varchar(80) not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(primary_phys_name)"
			' Recall plans key on a required recall_plan_id.
			Case ListItemType.dbReportRecallPlan
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (recall_plan_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(recall_plan_id)"
			' Service items and cross-referenced service items share a fixed 12-character text id,
			' so shorter values are stored padded to that width as char columns do.
			Case ListItemType.dbReportServiceItems, ListItemType.dbReportXrefServiceItems
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (service_item_id char(12) not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(service_item_id)"
			' Persons key on a required person_id.
			Case ListItemType.dbReportPersons
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (person_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(person_id)"
			' Patient statuses key on a required patient_status_id.
			Case ListItemType.dbReportPatientStatus
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (patient_status_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(patient_status_id)"
			' Accounts key on a required acct_id.
			Case ListItemType.dbReportAccounts
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (acct_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(acct_id)"
			' Collection practices hold three columns. practice_id and user_id may be null, and
			' type has no nullability keyword, so it follows the server default.
			Case ListItemType.dbReportCollectionPractices
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (practice_id char(4) null, user_id int null, type char(1))" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				' The key is composite in the order practice_id, user_id, type. For example, rows
				' (P1, 5, A) and (P1, 5, B) differ only in the last key column.
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(practice_id, user_id, type)"
			' Eight user-based list types (with the report filters' Creator and Created By users) share a single nullable int user_id column.
			Case ListItemType.dbReportCollectionUsers, ListItemType.dbReportInsOfficeMgrs, ListItemType.dbReportMrktOfficeMgrs, ListItemType.dbReportMgrLeads, ListItemType.dbReportMkrtMgrLeads, ListItemType.dbReportUserOfficeMgrs, ReportTempTbls.mmUserNameTempTbl, ReportTempTbls.mmCreatedByTempTbl
				' user_id is an int here, unlike the uniqueidentifier keys elsewhere, and it may
				' be null.
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (user_id int null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				' One-column index on user_id for every type grouped into this case.
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(user_id)"
			' User collections extend the user table with a type column, which has no nullability
			' keyword.
			Case ListItemType.dbReportUserCollection
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (user_id int null, type char(1))" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				' Composite key with user_id first, then type.
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(user_id, type)"
			' Charge messages key on a nullable four-character sig_id.
			Case ListItemType.dbReportCrgMsgs
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (sig_id char(4) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(sig_id)"
			' Charge message exceptions key on a nullable uniqueidentifier.
			Case ListItemType.dbReportCrgMsgExceptions
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (sim_exception_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(sim_exception_id)"
			' Contract message exceptions use the same nullable shape under the
			' contract_exception_id name.
			Case ListItemType.dbReportCntrctMsgsExceptions
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (contract_exception_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()

				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(contract_exception_id)"
			' Task types key on a nullable uniqueidentifier.
			Case ListItemType.dbReportTaskType
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (task_type_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(task_type_id)"
			' Task statuses are filtered by a two-character code that may be null.
			Case ListItemType.dbReportTaskStatus
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (status_code char(2) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(status_code)"
			' Charge approval statuses use the same two-character nullable code shape, under
			' approval_status_code.
			Case ListItemType.dbReportCrgstatus
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (approval_status_code char(2) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(approval_status_code)"
			' Task priorities use a two-character nullable priority_code.
			Case ListItemType.dbReportTaskPriority
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (priority_code char(2) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(priority_code)"
			' Task source types use a two-character nullable source_type_code.
			Case ListItemType.dbReportTaskSourceType
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (source_type_code char(2) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(source_type_code)"
			' ICD9 codes are held as variable text up to ten characters, so codes of different
			' lengths are stored without padding.
			Case ListItemType.dbReportICD9Code
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (icd9cm_code_id varchar(10) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(icd9cm_code_id)"
			' Diagnosis code map 1 uses the same ten-character nullable text shape as the ICD9
			' table.
			Case ListItemType.dbReportDiagCodeMap1
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (diag_code_map_1 varchar(10) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(diag_code_map_1)"
			' Diagnosis code map 2; same shape as map 1 with its own column.
			Case ListItemType.dbReportDiagCodeMap2
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (diag_code_map_2 varchar(10) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(diag_code_map_2)"
			' Diagnosis code map 3; same shape again.
			Case ListItemType.dbReportDiagCodeMap3
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (diag_code_map_3 varchar(10) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(diag_code_map_3)"
			' Diagnosis subgroup 1 ids are text up to 255 characters, not uniqueidentifiers, and
			' may be null.
			Case ListItemType.dbReportDiagnosisSubgroup1
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (diagnosis_subgroup1_id varchar(255) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(diagnosis_subgroup1_id)"
			' Diagnosis subgroup 2 follows subgroup 1's shape.
			Case ListItemType.dbReportDiagnosisSubgroup2
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (diagnosis_subgroup2_id varchar(255) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(diagnosis_subgroup2_id)"
			' Diagnosis categories use a nullable text id of up to 255 characters.
			Case ListItemType.dbReportDiagnosisCategories
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (icd_category_id varchar(255) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(icd_category_id)"
			' Denial action codes reuse the library_id column name but allow null, unlike the
			' library group above.
			Case ListItemType.dbReportDenialActionCode
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (library_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(library_id)"
			' All denial codes and the selected denial codes share the nullable library_id shape.
			Case ListItemType.dbReportAllDenialCodes, ListItemType.dbReportDenialCodes
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (library_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(library_id)"
			' Status codes use the same nullable library_id shape as the denial code tables.
			Case ListItemType.dbReportStatusCode
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (library_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(library_id)"
			' Denial reason codes hold three nullable columns: reason_code_id, other_tab_ind and
			' library_id.
			Case ListItemType.dbReportAllDenialReasonCodes, ListItemType.dbReportDenialReasonCodes
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (reason_code_id uniqueidentifier null, other_tab_ind char(1) null, library_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				' The key skips other_tab_ind and orders reason_code_id before library_id. Lookups
				' by library_id alone cannot use the leading key column.
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(reason_code_id, library_id)"
			' Sliding fees key on a nullable sliding_fee_id.
			Case ListItemType.dbReportSlidingFee
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (sliding_fee_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(sliding_fee_id)"
			' Sliding fee details keep the parent sliding_fee_id alongside the detail id, so each
			' row ties a detail to its schedule.
			Case ListItemType.dbReportSlidingFeeDetail
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (sliding_fee_id uniqueidentifier null, sliding_fee_detail_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				' Composite key, parent id first, then detail id.
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(sliding_fee_id, sliding_fee_detail_id)"
			' These four letter-code and message list types require library_id, matching the
			' library group rather than the nullable denial tables.
			Case ListItemType.dbReportAuthLetterCode, ListItemType.dbReportRejLetterCode, ListItemType.dbReportDenialLetterCode, ListItemType.dbReportStatusChangedMsgs
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (library_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(library_id)"
			' Allergy types are the only case that sets the create statement without running it
			' inside the case.
			Case ListItemType.dbReportAllergyType
				' Since no index statement replaces this one, the shared execution after the
				' Select runs this CREATE TABLE on mcODBC, and on mcODBCRS under the usual
				' condition. The allergy type table therefore gets no XPK index.
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (allergy_type_id int null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
			' Facility bill form codes use nullable text up to ten characters.
			Case ListItemType.dbReportFacilityBillFrmCodes
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (form_code varchar(10) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(form_code)"
			' Claim types use a nullable two-character code.
			Case ListItemType.dbReportClaimTypes
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (claim_type_code char(2) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(claim_type_code)"
			' This type keys on a nullable text column named form, up to 36 characters.
			Case ListItemType.dbReportClientsFacility4125
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (form varchar(36) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(form)"
			' Employers are filtered by name text up to 40 characters.
			Case ListItemType.dbReportEmployer
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (employer varchar(40) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(employer)"
			' Employee status is a single-character text code that may be null.
			Case ListItemType.dbReportEmployeeStatus
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (emp_status varchar(1) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(emp_status)"
			' Occupations are filtered by text up to 100 characters.
			Case ListItemType.dbReportOccupation
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (occupation varchar(100) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(occupation)"
			' Reserved providers require provider_id, unlike the contract and agency provider
			' tables, which allow null.
			Case ListItemType.dbReportReservedProviders
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (provider_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(provider_id)"
			' Marketing plans key on a required uniqueidentifier named mrkt_plan.
			Case ListItemType.dbReportMarketingPlan
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (mrkt_plan uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(mrkt_plan)"
			' The UDS school health center filter keys on a nullable uniqueidentifier.
			Case ListItemType.dbReportUDSSchoolHlthCtr
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (uds_school_hlth_ctr_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(uds_school_hlth_ctr_id)"
			' Tribal affiliation uses the same nullable uniqueidentifier shape.
			Case ListItemType.dbReportUDSTribalAffilation
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (uds_tribal_affiliation_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(uds_tribal_affiliation_id)"
			' Migrant worker status uses the same nullable uniqueidentifier shape.
			Case ListItemType.dbReportUDSMigrantWorkerStatus
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (uds_migrant_worker_status_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(uds_migrant_worker_status_id)"
			' Race keys on a nullable race_id.
			Case ListItemType.dbReportRace
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (race_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(race_id)"
			' Homeless status keys on a nullable uniqueidentifier.
			Case ListItemType.dbReportUDSHomelessStatus
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (uds_homeless_status_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(uds_homeless_status_id)"
			' Blood quantum keys on a nullable uniqueidentifier.
			Case ListItemType.dbReportUDSBloodQuantum
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (uds_blood_quantum_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(uds_blood_quantum_id)"
			' Language barrier keys on a nullable uniqueidentifier.
			Case ListItemType.dbReportUDSLanguageBarrier
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (uds_language_barrier_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(uds_language_barrier_id)"
			' Ethnicity keys on a nullable ethnicity_id.
			Case ListItemType.dbReportEthnicity
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (ethnicity_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(ethnicity_id)"
			' IHS eligibility status keys on a nullable uniqueidentifier.
			Case ListItemType.dbReportUDSIHSEligStatus
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (uds_ihs_elig_status_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(uds_ihs_elig_status_id)"
			' Public housing primary care keys on a nullable uniqueidentifier.
			Case ListItemType.dbReportUDSPubHsngPriCare
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (uds_pub_hsng_pri_care_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(uds_pub_hsng_pri_care_id)"
			' Veteran status is a single nullable character code rather than an identifier.
			Case ListItemType.dbReportUDSVeteranStatus
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (uds_veteran_status char(1) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(uds_veteran_status)"
			' Tribal class keys on a nullable uniqueidentifier.
			Case ListItemType.dbReportUDSTribalClass
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (uds_tribal_class_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(uds_tribal_class_id)"
			' Patient DOB creates a table whose single column is uds_decendancy_id, a nullable
			' uniqueidentifier, and indexes that column.
			Case ListItemType.dbReportPatientDOB
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (uds_decendancy_id uniqueidentifier null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(uds_decendancy_id)"
			' Zip codes are text up to nine characters, so both short and extended forms fit
			' without padding.
			Case ListItemType.dbReportZipCodes
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (zip varchar(9) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(zip)"
			' HL7 locations pair a required practice_id with a required location_id, so every row
			' must carry both.
			Case ListItemType.dbReportHL7Location
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (practice_id char(4) not null, location_id uniqueidentifier not null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				' Composite key, practice first, then location. The same location_id can appear
				' under different practices as separate key values.
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(practice_id, location_id)"
			' HL7 message codes use nullable text up to ten characters.
			Case ListItemType.dbReportHL7MessageCode
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (message_code varchar(10) null)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(message_code)"
			' Task subgrouping 1 uses a nullable uniqueidentifier, unlike the provider and payer
			' subgroupings, which are not null.
			Case ListItemType.dbReportTaskSubGrouping1
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (task_subgrouping1_id uniqueidentifier NULL)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(task_subgrouping1_id )"
			' Task subgrouping 2 matches subgrouping 1 in shape.
			Case ListItemType.dbReportTaskSubGrouping2
				ObjectsArray(1).Sql = mcODBC.CreateTempTableConversion(sName, Nothing) & " (task_subgrouping2_id uniqueidentifier NULL)" & mcODBC.CreateTempTableOnCommitPreserveRows()
				ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
				If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
					ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
				End If
				ObjectsArray = Nothing
				ReDim ObjectsArray(1)
				ObjectsArray(1) = New MITAREXTransTSType
				ObjectsArray(1).Sql = mcODBC.CreateIndexConversion(True, True) & " XPK" & sName & " ON " & sName & "(task_subgrouping2_id )"
			' An iType matching no Case creates nothing and raises no error here. Control goes
			' straight to ExitSub, and the caller gets no table.
			Case Else
				GoTo ExitSub
		End Select

		' Shared tail. For every case that reaches it except Allergy Type, the array holds the
		' CREATE INDEX built above, so this runs it on the main connection.
		ReturnValue = mcMisc.Process(mcODBC.DBExecManyTS(ObjectsArray, False, False))
		' The same second-server test as the create step, so the index is added on the other
		' server wherever the table was also created there.
		If mcODBC IsNot Nothing AndAlso mcODBCRS IsNot Nothing AndAlso mcODBC.DBServer <> mcODBCRS.DBServer AndAlso mcODBCRS.DBName <> vbNullString Then
			ReturnValue = mcMisc.Process(mcODBCRS.DBExecManyTS(ObjectsArray, False, False))
		End If
' Every path ends here: normal completion, the Practices skip, an unrecognised type, and
' ErrorHandler.
ExitSub:
		' Releases the array so no statement object outlives the call.
		ObjectsArray = Nothing
		' Called on every exit, successful or not.
		mcMisc.ReRaiseError()
		Exit Sub

ErrorHandler:
		' Reports the error through mcMisc, passing the Err object, this class's runtime type name
		' and the method name.
		mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateRptTempTable")
		' Leaves through GoTo, not Resume, so nothing after the failing statement runs. Clean-up
		' and ReRaiseError then happen in ExitSub.
		GoTo ExitSub
	End Sub

End Class
