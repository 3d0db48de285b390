' Implements the database interface's transactional and stored-procedure entry points over
' ADO.NET, with deadlock retries, Oracle session temp tables and multi-row list updates. When the
' parent is distributed and running client side, each public method first forwards the call to
' moParent.RemoteDB. If that throws, it switches the parent to local mode and runs the call
' itself. The methods share the connection state in mDbTransaction, mDbReader and mDbCommand. The
' Oracle loaders also use mlSessionID and mbKeepSessionAlive to hold one session across their
' procedure call, select and delete, because the temp-table rows belong to that session.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class NGEPMCDBADO
	Implements INGEPMCDB
	
	''' <summary>
	''' Opens or reuses a transaction, then runs sSQL through DBExecDirect with up to three deadlock
	''' retries. On success it opens mDbReader and reports the column count in iNumCols. Returns -1
	''' on success, 0 after an exception, or the last DBExecDirect code otherwise.
	''' </summary>
	Public Function DBStartTrans(Hdbc As Integer, _
	                             Hstmt As Integer, _
	                             sProc As String, _
	                             sSQL As String, _
	                             ByRef iNumCols As Short) As Short Implements INGEPMCDB.DBStartTrans
		
		
		Dim iReturn As Short = -1
		Dim i, iRetLog As Short
		
		' After a remoting failure, IsDistributed is cleared and the environment is reinitialised,
		' so this call and later ones run against the local connection.
		If moParent.IsDistributed = True AndAlso moParent.IsServerSide = False Then
			Try
				
				DBStartTrans = moParent.RemoteDB.DBStartTrans(Hdbc, Hstmt, sProc, sSQL, iNumCols)
				Exit Function
				
			Catch ex As Exception
				
				CheckRemotingException(ex)
				moParent.IsDistributed = False
				moParent.DBInitEnvironment(Nothing, False)
				
			End Try
			
		End If
		
		
		Try
			
			OpenConnection()
			
			' Any previous reader is closed first, since an ADO.NET connection without multiple
			' active result sets cannot run a new command while a reader is still open.
			If mDbReader IsNot Nothing Then
				mDbReader.Close()
			End If
			
			' A transaction whose Connection is Nothing has already been committed or rolled back,
			' so a new one is begun. On the server side no transaction is started here.
			If mDbTransaction IsNot Nothing AndAlso mDbTransaction.Connection IsNot Nothing Then
				' Transaction already open.
				
			ElseIf Not moParent.IsServerSide Then
				mDbTransaction = macConstants(meConnectionID).DbConnection.BeginTransaction
				
			End If
			
			
			macConstants(meConnectionID).Hstmt = Hstmt
			If iReturn = -1 Then
				' Only result 1205 (deadlock victim) causes a retry. For example, if attempt 1
				' returns 1205 and attempt 2 returns -1, the loop exits with i = 2 and a success
				' is logged after one failed attempt. If all three return 1205, i ends at 4 and a
				' failure after three attempts is logged.
				For i = 1 To 3
					
					iReturn = DBExecDirect(Hstmt, sSQL, "DBStartTrans SQlExecDirect sSQL = " & sSQL)
					If iReturn <> 1205 Then Exit For
					
				Next i
				
				If iReturn = -1 And i > 1 Then
					iRetLog = mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBStartTrans: Successful resubmission of deadlocked transaction after " & Trim(Str(i - 1)) & " failed attempt(s).  sSQL = " & sSQL)
					
				ElseIf iReturn <> -1 And i > 1 Then 
					iRetLog = mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBStartTrans: Failed resubmission of deadlocked transaction after " & Trim(Str(i - 1)) & " failed attempt(s).  SQL = " & sSQL)
					
				End If
				
				If iReturn = -1 Then
					OpenConnection()
					
					' On SQL Server the command must be enlisted in the open transaction. The
					' "(nolock)" hint is SQL Server syntax, so it is stripped from the text for
					' Oracle.
					If meDBMS = DBMSList.ngSqlServer Then
						mDbCommand.Transaction = mDbTransaction
					End If
					If meDBMS = DBMSList.ngOracle Then
						mDbCommand.CommandText = mDbCommand.CommandText.Replace("(nolock)", "")
					End If
					
					If mDbCommand.CommandType = CommandType.Text Then
						mDbCommand.Prepare()
					End If
					
					mDbReader = mDbCommand.ExecuteReader()
					
					LogDBInfo(Nothing)
					
					iNumCols = mDbReader.FieldCount
				End If
				
			End If
			
			
		Catch ex As Exception
			
			' The failing SQL and message are kept on mcMisc so callers can report them. The
			' method then returns 0.
			msSaveLastSQL = sSQL
			mcMisc.LastSQL = msSaveLastSQL
			mcMisc.LastSQLError = ex.Message
			
			LogDBError(ex, Nothing)
			iReturn = 0
			
		Finally
			
		End Try
		
		DBStartTrans = iReturn
		
	End Function
	
	''' <summary>
	''' Advances mDbReader, retrying up to three times when SQL Server reports deadlock 1205 and
	''' rethrowing any other SqlException. It returns False both at the end of data and after three
	''' deadlocks in a row, so callers see these two cases the same way.
	''' </summary>
	Private Function DbDataReaderRead() As Boolean
		
		Dim iRetLog As Short
		Dim bProcess As Boolean = False
		Dim bReturn As Boolean = False
		Dim i As Integer
		
		i = 1
		Do While i <= 3 And Not bProcess
			
			Try
				bReturn = mDbReader.Read()
				bProcess = True
				
			Catch ex As SqlException
				If ex.Number = 1205 Then
					' Deadlock victim. Try again.
					i += 1
				Else
					Throw ex
				End If
			End Try
			
		Loop
		
		' The value i - 1 is the number of deadlocked attempts. Nothing is logged when the first
		' read succeeds.
		If bProcess = True And i > 1 Then
			' The transaction was successfully resubmitted.
			iRetLog = mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DbDataReaderRead: Successful resubmission of deadlocked transaction after " & Trim(Str(i - 1)) & " failed attempt(s).  sSQL = " & mDbCommand.CommandText)
			
		ElseIf bProcess = False And i > 1 Then 
			' The transaction failed on resubmission, but due to deadlock.
			iRetLog = mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DbDataReaderRead: Failed resubmission of deadlocked transaction after " & Trim(Str(i - 1)) & " failed attempt(s).  SQL = " & mDbCommand.CommandText)
			
		End If
		
		DbDataReaderRead = bReturn
		
	End Function
	
	''' <summary>
	''' Loads stored-procedure results into asSQLData. SQL Server loads them directly. On Oracle the
	''' procedure writes its rows to the global temp table sTable, which this method then selects
	''' filtered by session and clears afterwards. Any other DBMS returns 0.
	''' </summary>
	Public Function LoadSPResultsArray(ByRef cTrans As MITAREXTransType, _
	                                   ByRef asSQLData(,) As String, _
	                                   ByRef iNumCols As Short, _
	                                   ByRef lNumRows As Integer, _
	                                   ByVal sTable As String)  As Short Implements INGEPMCDB.LoadSPResultsArray
		
		
		Dim iReturn As Short
		Dim cTransTS() As MITAREXTransTSType
		Dim iRetLog As Short
		Dim sValue As String = String.Empty
		Dim sSessionTrans, sSessionTable, sSessionColumns As String
		
		sSessionTrans = String.Empty
		sSessionTable = String.Empty
		sSessionColumns = String.Empty
		
		Dim cTransSession As MITAREXTransType
		
		If DBMS = DBMSList.ngSqlServer Then
			iReturn = DBLoadArray(cTrans, asSQLData, iNumCols, lNumRows, Nothing)
			
		ElseIf DBMS = DBMSList.ngOracle Then
			
			If moParent.IsDistributed = True AndAlso moParent.IsServerSide = False Then
				
				Try
					
					LoadSPResultsArray = moParent.RemoteDB.LoadSPResultsArray(cTrans, asSQLData, iNumCols, lNumRows, sTable)
					Exit Function
					
				Catch ex As Exception
					
					CheckRemotingException(ex)
					moParent.IsDistributed = False
					moParent.DBInitEnvironment(Nothing, False)
					
				End Try
				
			End If
			
			
			' Keeping the session alive makes the procedure, select and delete share one Oracle
			' session, because rows in a global temporary table are visible only to the session
			' that wrote them.
			mbKeepSessionAlive = True
			cTransSession = New MITAREXTransType
			
			' Off the server side the session id is not queried, so mlSessionID keeps whatever
			' value it already had.
			If moParent.IsServerSide Then
				' Get our session id so we can select from the global temp table.
				' This is can only be done on the server side of a distributed processing environment.
				' Cannot do this now for the web.
				With cTransSession
					.Init()
					.Sql = "select sys_context('USERENV','SESSIONID') from dual"
					.GenSQL = 2
				End With
				iReturn = DBLoadArray(cTransSession, asSQLData, iNumCols, lNumRows, Nothing)
				
				If lNumRows = 1 Then
					mlSessionID = UCase(Trim(asSQLData(1, 1)))
				End If
			End If
			
			' DBExecManyTS is given a one-element array used from index 1. The procedure's output
			' parameters are read back from cTransTS(1) afterwards.
			ReDim cTransTS(1)
			cTransTS(1) = New MITAREXTransTSType
			cTransTS(1).Procedure = cTrans.Procedure
			iReturn = mcMisc.Process(DBExecManyTS(cTransTS, False, False))
			
			If iReturn = -1 Then
				
				' Now select from the global temp table.
				With cTrans
					
					sSessionTrans = .Trans
					sSessionTable = .Table
					sSessionColumns = .Columns
					
					' The procedure is cleared so that DBLoadArray builds a plain select instead.
					' Only Trans, Table and Columns are restored afterwards. Procedure and Where
					' stay as set here.
					cTrans.Procedure = Nothing
					
					.Trans = "Select"
					.Table = sTable
					' The procedure returns its column list in po_columns, which becomes the
					' select list for the temp table.
					.Columns = cTransTS(1).Procedure("po_columns").ParmValue
					.Where = "WHERE session_id = " & mlSessionID
					
				End With
				
				asSQLData = Nothing
				
				iReturn = DBLoadArray(cTrans, asSQLData, iNumCols, lNumRows, Nothing)
				
				With cTrans
					
					.Trans = sSessionTrans
					.Table = sSessionTable
					.Columns = sSessionColumns
					
				End With
				
				
				ReDim cTransTS(1)
				cTransTS(1) = New MITAREXTransTSType
				' Delete the zero from our global temp table.
				cTransTS(1).Sql = "delete from " & sTable & " where session_id = " & mlSessionID
				iRetLog = mcMisc.Process(DBExecManyTS(cTransTS, False, False))
				
			End If
			
			' This flag is cleared whether or not the procedure succeeded.
			mbKeepSessionAlive = False
			
		End If
		
		LoadSPResultsArray = iReturn
		
	End Function
	
	''' <summary>
	''' Returns DBLoadArrayDS's result on SQL Server and Nothing for Oracle or any other DBMS.
	''' </summary>
	Public Function LoadSPResultsArrayDS(ByRef cTrans As MITAREXTransType, _
	                                     ByRef asSQLData(,) As String, _
	                                     ByRef iNumCols As Short, _
	                                     ByRef lNumRows As Integer, _
	                                     ByVal sTable As String) As Object Implements INGEPMCDB.LoadSPResultsArrayDS
		
		Dim sValue As String = String.Empty
		Dim sSessionTrans, sSessionTable, sSessionColumns As String
		
		sSessionTrans = String.Empty
		sSessionTable = String.Empty
		sSessionColumns = String.Empty
		
		If DBMS = DBMSList.ngSqlServer Then
			LoadSPResultsArrayDS = DBLoadArrayDS(cTrans, asSQLData, iNumCols, lNumRows, Nothing)
			
		ElseIf DBMS = DBMSList.ngOracle Then
			Return Nothing
		Else
			Return Nothing
		End If
		
	End Function
	
	''' <summary>
	''' Does the same as LoadSPResultsArray but fills oTrans through DBLoadMulti. On Oracle the
	''' procedure can return a complete select statement in po_SQLSelect, which is used in place of
	''' the temp-table select.
	''' </summary>
	Public Function LoadSPResultsObject(ByVal oTrans As Object, _
	                                    ByRef cTrans As MITAREXTransType, _
	                                    ByRef iNumCols As Short, _
	                                    ByRef lNumRows As Integer, _
	                                    ByVal sTable As String) As Short Implements INGEPMCDB.LoadSPResultsObject
		
		
		Dim iReturn As Short
		Dim cTransTS() As MITAREXTransTSType
		Dim iRetLog As Short
		Dim sValue As String = String.Empty
		Dim sSessionTrans, sSessionTable, sSessionColumns As String
		Dim asSQLData(,) As String = Nothing
		
		sSessionTrans = String.Empty
		sSessionTable = String.Empty
		sSessionColumns = String.Empty
		
		' Index 1 of cTransTS is reserved here for the procedure step used in the Oracle branch.
		ReDim cTransTS(1)
		
		If DBMS = DBMSList.ngSqlServer Then
			iReturn = DBLoadMulti(oTrans, cTrans, iNumCols, lNumRows)
			
		ElseIf DBMS = DBMSList.ngOracle Then
			
			If moParent.IsDistributed = True AndAlso moParent.IsServerSide = False Then
				
				Try
					
					LoadSPResultsObject = moParent.RemoteDB.LoadSPResultsObject(oTrans, cTrans, iNumCols, lNumRows, sTable)
					Exit Function
					
				Catch ex As Exception
					
					CheckRemotingException(ex)
					moParent.IsDistributed = False
					moParent.DBInitEnvironment(Nothing, False)
					
				End Try
				
			End If
			
			mbKeepSessionAlive = True
			Dim cTransSession As MITAREXTransType
			
			cTransSession = New MITAREXTransType
			
			If moParent.IsServerSide Then
				' Get our session id so we can select from the global temp table.
				' This is can only be done on the server side of a distributed processing environment.
				' Cannot do this now for the web.
				With cTransSession
					.Init()
					.Sql = "select sys_context('USERENV','SESSIONID') from dual"
					.GenSQL = 2
				End With
				iReturn = DBLoadArray(cTransSession, asSQLData, iNumCols, lNumRows, Nothing)
				
				If lNumRows = 1 Then
					mlSessionID = UCase(Trim(asSQLData(1, 1)))
				End If
			End If
			
			cTransTS(1) = New MITAREXTransTSType
			cTransTS(1).Procedure = cTrans.Procedure
			iReturn = mcMisc.Process(DBExecManyTS(cTransTS, False, False))
			cTrans.Procedure.ProcedureName = String.Empty
			
			If iReturn = -1 Then
				
				With cTrans
					
					sSessionTrans = .Trans
					sSessionTable = .Table
					sSessionColumns = .Columns
					
					' When po_SQLSelect is non-empty, it is run as raw SQL with GenSQL = 2.
					' Otherwise the select is built from sTable and the returned po_columns.
					If cTransTS(1).Procedure("po_SQLSelect").ParmValue <> String.Empty Then
						
						.GenSQL = 2
						.Sql = cTransTS(1).Procedure("po_SQLSelect").ParmValue
						
					Else
						' Now select from the global temp table.
						.Trans = "Select"
						.Table = sTable
						.Columns = cTransTS(1).Procedure("po_columns").ParmValue
					End If
					
				End With
				iReturn = DBLoadMulti(oTrans, cTrans, iNumCols, lNumRows)
				
				With cTrans
					
					.Trans = sSessionTrans
					.Table = sSessionTable
					.Columns = sSessionColumns
					
				End With
				
				ReDim cTransTS(1)
				cTransTS(1) = New MITAREXTransTSType
				' Delete the zero from our global temp table.
				cTransTS(1).Sql = "delete from " & sTable & " where session_id = " & mlSessionID
				iRetLog = mcMisc.Process(DBExecManyTS(cTransTS, False, False))
				' Unlike the array variant, the keep-alive flag is reset only inside the success
				' branch.
				mbKeepSessionAlive = False
				
			End If
			
		End If
		
		LoadSPResultsObject = iReturn
		
	End Function
	
	''' <summary>
	''' Builds, but does not run, the Oracle DDL for a session temp table of iNumCols text columns.
	''' For example, ("T", 3, ...) yields "create global temporary table T (col1 varchar2(4000),
	''' col2 varchar2(4000), col3 varchar2(4000)) on commit preserve rows". Because sColumns is
	''' ByVal, the column list built here never reaches the caller.
	''' </summary>
	Public Function GetTempTableCreate(ByVal sTable As String, _
	                                   ByVal iNumCols As Short, _
	                                   ByVal sColumns As String) As Object Implements INGEPMCDB.GetTempTableCreate
		
		Dim iCounter As Short
		Dim sSql As String = String.Empty
		
		sSql = "create global temporary table " & sTable & " ("
		For iCounter = 1 To iNumCols
			If iCounter = 1 Then
				sColumns = "col" & Trim(CStr(iCounter))
				sSql = sSql & "col" & Trim(CStr(iCounter)) & " varchar2(4000)"
			Else
				sColumns = sColumns & ", col" & Trim(CStr(iCounter))
				sSql = sSql & ", col" & Trim(CStr(iCounter)) & " varchar2(4000)"
			End If
		Next iCounter
		' "On commit preserve rows" keeps the inserted rows past each commit until the session
		' ends or they are deleted, which is what the loaders above rely on.
		sSql = sSql & ") on commit preserve rows"
		GetTempTableCreate = sSql
		
	End Function
	
	Public Function DBTransMulti(ByVal oTrans As Object, _
	                             ByRef cTrans As MITAREXTransType, _
	                             ByRef iNumCols As Short, _
	                             ByRef lNumRows As Integer) As Short Implements INGEPMCDB.DBTransMulti
		
		Dim cTransTS() As MITAREXTransTSType
		Dim cTransSingle As MITAREXTransType
		
		Dim oParse(1) As Object
		
		Dim iReturn As Short
		Dim k As Short
		Dim lCounter As Short
		Dim sTrans As String = String.Empty
		
		' The whole method runs under mobjLock. The Finally block releases it even if a step
		' throws.
		Threading.Monitor.Enter(mobjLock)
		Try
		
		sTrans = UCase(Left(cTrans.Trans, 3))
		' The first three letters of Trans pick the path. SEL and SP_ load into oTrans, REP and
		' INS write the selected list items, and any other prefix returns 0.
		If sTrans = "SEL" OrElse sTrans = "SP_" Then
			iReturn = DBLoadMulti(oTrans, cTrans, iNumCols, lNumRows)
		ElseIf sTrans = "REP" OrElse sTrans = "INS" Then
			Select Case UCase(TypeName(oTrans)).Replace("MITAREX", "NGEPMC")
				Case "SSCOMBOBOXEX", "AXSSCOMBOBOXEX", "NGEPMCCOMBOEX"
					' Slot lCounter holds the SQL for list item lCounter - 1. Slots for unselected
					' items and slot 0 are left unset.
					ReDim cTransTS(oTrans.ListItems.Count)
					iReturn = -1
					' A replace first deletes the rows matching cTrans.Where. The inserts run only
					' if that delete returns -1.
					If UCase(Left(cTrans.Trans, 3)) = "REP" Then
						cTransSingle = New MITAREXTransType
						With cTransSingle
							.Init()
							.Trans = "DELETE"
							.Table = cTrans.Table
							.Where = cTrans.Where
						End With
						iReturn = mcMisc.Process(DBTransSingle(oParse, cTransSingle, Nothing))
					End If
					If iReturn = -1 Then
						For lCounter = 1 To oTrans.ListItems.Count
							If oTrans.ListItems.Item(lCounter - 1).Selected Then
								cTransSingle = New MITAREXTransType
								With cTransSingle
									.Init()
									.Trans = "INSERT"
									.Table = cTrans.Table
									.VarColumns = cTrans.VarColumns
									
									' All but the last variable are copied from cTrans. After the
									' loop, k points at the last position, which takes the key
									' value parsed from the item's tab-separated TagVariant. For
									' example, if ParseCount gives 3, Vars(1) and Vars(2) are
									' copied and Vars(3) gets the key.
									For k = 1 To ParseCount(cTrans.VarColumns, ",") - 1
										.Vars(k) = cTrans.Vars(k)
									Next k
									
									.Vars(k) = String_parse(oTrans.ListItems.Item(lCounter - 1).TagVariant, vbTab, cTrans.KeyColumn, cTrans.KeyColumn)
									
									.Signature = SignatureFormat.mmSigFull
									.GenSQL = True
								End With
								iReturn = mcMisc.Process(DBTransSingle(oParse, cTransSingle, Nothing))
								cTransTS(lCounter).Sql = cTransSingle.Sql
							End If
						Next lCounter
					End If
					If iReturn = -1 Then
						' The SQL collected from each generated insert is submitted in one
						' DBExecManyTS batch.
						iReturn = mcMisc.Process(DBExecManyTS(cTransTS, False, False))
					End If
					
				' Only the combo-box list types are handled. Any other object shows a message and
				' returns 0.
				Case Else
					iReturn = 0
					mcMisc.ShowMessageBox("Object type not supported at this time: " & TypeName(oTrans), MsgBoxStyle.Exclamation, "")
				
			End Select
			cTransSingle = Nothing
			cTransTS = Nothing
			
			Array.Clear(oParse, 0, oParse.Length)
		End If
		
		Finally
		Threading.Monitor.Exit(mobjLock)
		End Try
		
		DBTransMulti = iReturn
	End Function
End Class
