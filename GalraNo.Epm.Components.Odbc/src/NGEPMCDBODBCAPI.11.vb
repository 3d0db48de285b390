Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Threading
Imports System.Data.OleDb
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Data
Partial Public Class NGEPMCDBODBCAPI
	Implements INGEPMCDB

	'UPGRADE_NOTE: Code was upgraded to preserve the synchronization object. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Function DBTransMulti(ByVal oTrans As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer) As Short Implements INGEPMCDB.DBTransMulti

		Dim iMsgReply As Short 'UPGRADE_WARNING: Lower bound of array a was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-1D3C-4B54-9DE1-08EF73808201"'
		Dim k As Short
		Dim iListIndex As Short
		Dim cTrans2 As MITAREXTransType 'UPGRADE_WARNING: Array has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1EED562A-5640-4823-9DC8-61E1B79F9D89"'
		Dim a() As MITAREXTransTSType
		Dim v(1) As Object
		Monitor.Enter(mobjLock)
		Try

		Select Case UCase(VB.Left(cTrans.Trans, 3))
			Case "SEL", "SP_"
				iMsgReply = DBLoadMulti(oTrans, cTrans, iNumCols, lNumRows)

			Case "REP", "INS"
				Select Case UCase(TypeName(oTrans))
					Case "SSCOMBOBOXEX", "AXSSCOMBOBOXEX", "NGEPMCCOMBOEX"
						ReDim a(oTrans.ListItems.Count)
						iMsgReply = True
						If UCase(VB.Left(cTrans.Trans, 3)) = "REP" Then
							cTrans2 = New MITAREXTransType
							With cTrans2
								.Init()
								.Trans = "DELETE"
								.Table = cTrans.Table
								.Where = cTrans.Where
							End With
							iMsgReply = mcMisc.Process(DBTransSingle(v, cTrans2))
						End If
						If iMsgReply = True Then
							For k = 1 To oTrans.ListItems.Count
								If oTrans.ListItems.Item(k - 1).Selected Then
									cTrans2 = New MITAREXTransType
									With cTrans2
										.Init()
										.Trans = "INSERT"
										.Table = cTrans.Table
										.VarColumns = cTrans.VarColumns
										For iListIndex = 1 To ParseCount(cTrans.VarColumns, ",") - 1
											.Vars(iListIndex) = cTrans.Vars(iListIndex)
										Next
										.Vars(iListIndex) = String_parse(oTrans.ListItems.Item(k - 1).TagVariant, vbTab, cTrans.KeyColumn, cTrans.KeyColumn)
										.Signature = SignatureFormat.mmSigFull
										.GenSQL = True
									End With
									iMsgReply = mcMisc.Process(DBTransSingle(v, cTrans2))
									If a(k) Is Nothing Then a(k) = New MITAREXTransTSType
									a(k).Sql = cTrans2.Sql
								End If
							Next k
						End If
						If iMsgReply = True Then iMsgReply = mcMisc.Process(DBExecManyTS(a, False, False))
					Case Else
						iMsgReply = False
						mcMisc.ShowMessageBox("Object type not supported at this time: " & TypeName(oTrans), MsgBoxStyle.Exclamation, "")

				End Select

				cTrans2 = Nothing
				a = Nothing
				Array.Clear(v, 0, v.Length)
		End Select

		Finally
			Monitor.Exit(mobjLock)
		End Try
		DBTransMulti = iMsgReply

	End Function

	Function DBTransSingle(ByVal oTrans As Object(), ByRef cTrans As MITAREXTransType, Optional ByRef abBinOut As Object = Nothing) As Short Implements INGEPMCDB.DBTransSingle

		Dim iMsgReply As Short 'Message Reply
		Dim lRows As Integer
		Dim bCheck As Boolean
		Dim mcSql As String = String.Empty 'Sql String Statement
		Dim mcInsValues As String = String.Empty 'Values of the Insert statement
		Dim mcValList As String = String.Empty 'Value List
		Dim i As Short 'Counter
		Dim iInsCols As Short 'C=olumns to insert
		Dim iUpdCols As Short 'Columns to Update
		Dim oTS As New MITAREXTransTSType 'Timestamp object
		Dim mcSetStr As String = String.Empty 'SetStr = Update string
		Dim mcInsBeg As String = String.Empty 'Holds the Beginning part of the Insert string ex: "insert into table(ok,this,goes,here,"
		Dim mcStrTempPiece As String = String.Empty 'Temporary holder
		Dim mcInsertClob As String = String.Empty 'Holds any Clobs that need to be inserted, ex: sClob1 as clob; sClob2 as clob;
		Dim mcClobData As String = String.Empty 'Actual Clob Data.  We pass this into the procedure
		Monitor.Enter(mobjLock)
		Try

		Select Case cTrans.Trans.Substring(0, 3).ToUpper()
			Case "SEL", "SP_"
				iMsgReply = DBLoadSingle(oTrans, cTrans, Nothing)

			Case "INS"
				'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
				'CASE "INS" - insert statement
				'
				'STEPS TO PROCESS INSERT STATEMENT
				' 1. get the column names- build the sql header "INSERT INTO table (
				' 2. get the values- combine with column names to build the sql statement
				'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
				If (String.IsNullOrEmpty(cTrans.Values) = True OrElse cTrans.Values.Trim().Length = 0) Then
					iInsCols = 0
					'Build Insert Statement ("insert into Table (")
					mcInsValues = String.Empty
					mcInsBeg = String.Empty
					If cTrans.VarColumns IsNot Nothing AndAlso cTrans.VarColumns.Trim().Length > 0 AndAlso cTrans.Columns IsNot Nothing AndAlso cTrans.Columns.Trim().Length > 0 Then
						mcInsBeg = Trim(cTrans.VarColumns) & ","
					Else
						mcInsBeg = Trim(cTrans.VarColumns)
					End If
					i = 0
					Do 'Looping through the Varcolumns to get column names.
						mcStrTempPiece = Trim(String_parse(cTrans.VarColumns, ",", i + 1, (i + 1))) 'ColumnName
						If mcStrTempPiece = String.Empty Then Exit Do
						i += 1
						'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
						'Added next block on Date 9/16/2008
						'This block tests if the last chars in colname are _ind and if VarFormat is text then
						'change VarFormat to IsNullN.
						If Len(mcStrTempPiece) >= 5 Then
							If (InStr(1, ",_ind,", "," & LCase(Right(mcStrTempPiece, 4)) & ",") > 0 Or InStr(1, ",_ind1,ind_1,ind_2,ind_3,", "," & LCase(Right(mcStrTempPiece, 5)) & ",") > 0) And cTrans.VarFormat(i) = TransTypeFormat.mmFormatText Then
								cTrans.VarFormat(i) = TransTypeFormat.mmFormatIsNullN
							End If
						End If
						''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
						If cTrans.VarFormat(i) = TransTypeFormat.mmFormatOracleToDate24H And meDBMS = DBMSList.ngOracle Then
							mcValList = "TO_DATE(" & FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(i)), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY HH24:MI:SS')"
						ElseIf cTrans.VarFormat(i) = TransTypeFormat.mmFormatOracleToDate12H And meDBMS = DBMSList.ngOracle Then
							mcValList = "TO_DATE(" & FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(i)), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY HH:MI:SSAM')"
						ElseIf cTrans.VarFormat(i) = TransTypeFormat.mmFormatOracleToDateOnly And meDBMS = DBMSList.ngOracle Then
							mcValList = "TO_DATE(" & FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(i)), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY')"
						ElseIf cTrans.VarFormat(i) = TransTypeFormat.mmFormatOracleToDateTS And meDBMS = DBMSList.ngOracle Then
							mcValList = "TO_TIMESTAMP(" & FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(i)), TransTypeFormat.mmFormatBlanktoNull) & ",'YYYY-MM-DD HH24:MI:SS FF3')"
						Else
							mcValList = FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(i)), cTrans.VarFormat(i))
						End If
						If (cTrans.VarFormat(i) = CInt(TransTypeFormat.mmFormatClob)) And DBMS = DBMSList.ngOracle Then
							mcInsertClob = mcInsertClob & "sClob" & CStr(i) & " CLOB; "
							mcClobData = mcClobData & "sClob" & CStr(i) & " := " & mcValList & "; "
							mcValList = "sClob" & CStr(i)
						End If
						If i = 1 Then
							mcInsValues = mcValList
						Else
							mcInsValues = mcInsValues & "," & mcValList
						End If
					Loop

					iInsCols = i
					i = 0
					If Trim(String_parse(cTrans.Columns, ",", i + 1, (i + 1))) <> String.Empty Then 'Values from other columns
						Do Until Trim(String_parse(cTrans.Columns, ",", i + 1, (i + 1))) = String.Empty
							i = i + 1
							'building criteria string
							mcValList = GetControlData(oTrans(i), cTrans.FormatCol(i))

							If i = 1 And iInsCols = False Then
								mcInsValues = mcValList
							Else
								mcInsValues = mcInsValues & "," & mcValList
							End If
						Loop
					End If

					If mcInsertClob <> String.Empty Then 'One is to be inserted so add a Procedure
						mcSql = "DECLARE " & mcInsertClob
						mcSql = mcSql & " BEGIN "
						mcSql = mcSql & mcClobData
					End If

					If cTrans.Signature = SignatureFormat.mmSigPartial Then
						mcSql = mcSql & "INSERT INTO " & cTrans.Table & "(" & mcInsBeg & cTrans.Columns & ",created_by,modified_by,modify_timestamp) values (" & mcInsValues & "," & mcMisc.User & "," & mcMisc.User & ",getdate())"
					ElseIf cTrans.Signature = SignatureFormat.mmSigFull Then
						mcSql = mcSql & "INSERT INTO " & cTrans.Table & "(" & mcInsBeg & cTrans.Columns & ",created_by,create_timestamp,modified_by,modify_timestamp) values (" & mcInsValues & "," & mcMisc.User & ",getdate()," & mcMisc.User & ",getdate())"
					Else
						mcSql = mcSql & "INSERT INTO " & cTrans.Table & "(" & mcInsBeg & cTrans.Columns & ") values (" & mcInsValues & ")"
					End If
					If mcInsertClob <> String.Empty Then 'One is to be inserted so close off Procedure
						mcSql = mcSql & "; COMMIT; END;"
					End If
				Else
					If cTrans.Signature = SignatureFormat.mmSigPartial Then
						mcSql = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ",created_by,modified_by,modify_timestamp) values (" & cTrans.Values & "," & mcMisc.User & "," & mcMisc.User & ",getdate())"
					ElseIf cTrans.Signature = SignatureFormat.mmSigFull Then
						mcSql = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ",created_by,create_timestamp,modified_by,modify_timestamp) values (" & cTrans.Values & "," & mcMisc.User & ",getdate()," & mcMisc.User & ",getdate())"
					Else
						mcSql = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ") values (" & cTrans.Values & ")"
					End If
				End If

				cTrans.Sql = mcSql

				If cTrans.GenSQL Then
					DBTransSingle = True
					GoTo DBTransSingle_End
				End If
				iMsgReply = DBExecOne(mcSql, lRows, True)
				If iMsgReply = True Then 'OK
					cTrans.Rows = lRows
				End If


				'UPDATE STATEMENT
			Case "UPD"

				''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
				'CASE "UPD" - Update query
				'
				'STEPS TO PROCESS UPDATE STATEMENT
				' 1. parsing SetStr- build set statement for update statement "UPDATE [Table] Set [Name1]="..","
				' 2. get the values- combine with column names to place into Set statement
				' 3. build the Where statement
				''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

				If Trim(cTrans.SetStr) = String.Empty Then
					iUpdCols = 0
					'Build the Set Update Statement ("Set Column1="" ...")

					mcSetStr = String.Empty
					mcInsBeg = String.Empty
					If Trim(cTrans.VarColumns) <> String.Empty And Trim(cTrans.Columns) <> String.Empty Then
						mcInsBeg = Trim(cTrans.VarColumns) & ","
					Else
						mcInsBeg = Trim(cTrans.VarColumns)
					End If
					i = 0
					Do
						mcStrTempPiece = Trim(String_parse(cTrans.VarColumns, ",", i + 1, (i + 1)))
						If mcStrTempPiece = String.Empty Then Exit Do
						i = i + 1
						'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
						'Added next block on Date 9/16/2008
						'This block tests if the last chars in colname are _ind and if VarFormat is text then
						'change VarFormat to IsNullN.
						If Len(mcStrTempPiece) >= 5 Then
							If (InStr(1, ",_ind,", "," & LCase(Right(mcStrTempPiece, 4)) & ",") > 0 Or InStr(1, ",_ind1,ind_1,ind_2,ind_3,", "," & LCase(Right(mcStrTempPiece, 5)) & ",") > 0) And cTrans.VarFormat(i) = TransTypeFormat.mmFormatText Then
								cTrans.VarFormat(i) = TransTypeFormat.mmFormatIsNullN
							End If
						End If
						''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
						If cTrans.VarFormat(i) = TransTypeFormat.mmFormatOracleToDate24H And meDBMS = DBMSList.ngOracle Then
							mcValList = "TO_DATE(" & FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(i)), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY HH24:MI:SS')"
						ElseIf cTrans.VarFormat(i) = TransTypeFormat.mmFormatOracleToDate12H And meDBMS = DBMSList.ngOracle Then
							mcValList = "TO_DATE(" & FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(i)), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY HH:MI:SSAM')"
						ElseIf cTrans.VarFormat(i) = TransTypeFormat.mmFormatOracleToDateOnly And meDBMS = DBMSList.ngOracle Then
							mcValList = "TO_DATE(" & FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(i)), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY')"
						ElseIf cTrans.VarFormat(i) = TransTypeFormat.mmFormatOracleToDateTS And meDBMS = DBMSList.ngOracle Then
							mcValList = "TO_TIMESTAMP(" & FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(i)), TransTypeFormat.mmFormatBlanktoNull) & ",'YYYY-MM-DD HH24:MI:SS FF3')"
						Else
							mcValList = FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(i)), cTrans.VarFormat(i))
						End If
						If (cTrans.VarFormat(i) = CInt(TransTypeFormat.mmFormatClob)) And DBMS = DBMSList.ngOracle Then
							mcInsertClob = mcInsertClob & "sClob" & CStr(i) & " CLOB; "
							mcClobData = mcClobData & "sClob" & CStr(i) & " := " & mcValList & "; "
							mcValList = "sClob" & CStr(i)
						End If
						If i = 1 Then
							mcSetStr = "Set " & mcStrTempPiece & "=" & mcValList
						Else
							mcSetStr = mcSetStr & "," & mcStrTempPiece & "=" & mcValList
						End If
					Loop

					iUpdCols = i
					i = 0
					If Trim(String_parse(cTrans.Columns, ",", i + 1, (i + 1))) <> String.Empty Then 'Values from other columns
						Do Until Trim(String_parse(cTrans.Columns, ",", i + 1, (i + 1))) = String.Empty
							i = i + 1
							mcValList = GetControlData(oTrans(i), cTrans.FormatCol(i))
							If i = 1 And iUpdCols = False Then
								mcSetStr = "Set " & String_parse(cTrans.Columns, ",", i, (i)) & "=" & mcValList
							Else
								mcSetStr = mcSetStr & "," & String_parse(cTrans.Columns, ",", i, (i)) & "=" & mcValList
							End If
						Loop
					End If

					If mcInsertClob <> String.Empty Then 'One is to be inserted so add a Procedure
						mcSql = "DECLARE " & mcInsertClob
						mcSql = mcSql & " BEGIN "
						mcSql = mcSql & mcClobData
					End If

					If cTrans.Signature <> SignatureFormat.mmSigNone Then
						mcSql = mcSql & cTrans.Trans & " " & cTrans.Table & " " & mcSetStr & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate() " & cTrans.Where
					Else
						mcSql = mcSql & cTrans.Trans & " " & cTrans.Table & " " & mcSetStr & " " & cTrans.Where
					End If

					If mcInsertClob <> String.Empty Then 'One is to be inserted so close off Procedure
						mcSql = mcSql & "; COMMIT; END;"
					End If
				Else
					If cTrans.Signature <> SignatureFormat.mmSigNone Then
						mcSql = cTrans.Trans & " " & cTrans.Table & " " & cTrans.SetStr & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate() " & cTrans.Where
					Else
						mcSql = cTrans.Trans & " " & cTrans.Table & " " & cTrans.SetStr & " " & cTrans.Where
					End If
				End If

				cTrans.Sql = mcSql

				'User wants to generate output only!
				If cTrans.GenSQL Then
					DBTransSingle = True
					GoTo DBTransSingle_End
				End If

				If gbTSEnableFlag = True Then 'Do Concurrency Checking (tiem stamping)
					If Trim(cTrans.Timestamp) <> String.Empty Then 'cTrans HAS a Timestamp
						'Get the Row's timestamp
						oTS.Table = cTrans.Table
						oTS.Where = cTrans.Where
						iMsgReply = DBGetTimeStamp(oTS, "SINGLE")

						'UPGRADE_WARNING: Couldn't resolve default property of object oTS.Timestamp. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Timestamp. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						If Trim(oTS.Timestamp) = Trim(cTrans.Timestamp) Then 'They match, OK to Execute
							iMsgReply = DBExecOne(mcSql, lRows, True)
							bCheck = True
						Else 'Not Equal, dont execute
							iMsgReply = -1500 'Concurrency Check
						End If 'If oTS.Timestamp = cTrans.Timestamp Then
					Else 'No timestamp
						Select Case True
							Case Else
								iMsgReply = DBExecOne(mcSql, lRows, True)
								bCheck = True
						End Select
					End If 'If Trim(cTrans.Timestamp) <> "" Then
				Else 'No Cconcurrecny check
					iMsgReply = DBExecOne(mcSql, lRows, True)
					bCheck = True
				End If 'If gbTSEnableFlag = True

				If iMsgReply = True Then
					cTrans.Rows = lRows
				End If

			Case "DEL"
				'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
				'CASE "DEL" - DELETE query
				' 1. get the vars- build the WHERE statement "... that's it...
				' 2. delete from Table (Where
				'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
				mcSql = cTrans.Trans & " from " & cTrans.Table & " " & cTrans.Where
				cTrans.Sql = mcSql

				'User wants to generate output only!
				If cTrans.GenSQL Then
					DBTransSingle = True
					GoTo DBTransSingle_End
				End If

				If gbTSEnableFlag = True Then 'Do Concurrency Checking (tiem stamping)
					If Trim(cTrans.Timestamp) <> String.Empty Then 'cTrans HAS a Timestamp
						'Get the Row's timestamp
						oTS.Table = cTrans.Table
						oTS.Where = cTrans.Where
						iMsgReply = DBGetTimeStamp(oTS, "SINGLE")

						'UPGRADE_WARNING: Couldn't resolve default property of object oTS.Timestamp. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Timestamp. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						If Trim(oTS.Timestamp) = Trim(cTrans.Timestamp) Then 'They match, OK to Execute
							iMsgReply = DBExecOne(mcSql, lRows, True)
						Else 'Not Equal, dont execute
							iMsgReply = -1500 'Concurrency Check
						End If 'If oTS.Timestamp = cTrans.Timestamp Then
					Else 'No timestamp
						Select Case True
							Case Else
								iMsgReply = DBExecOne(mcSql, lRows, True)
						End Select
					End If 'If Trim(cTrans.Timestamp) <> "" Then
				Else 'No Cconcurrecny check
					iMsgReply = DBExecOne(mcSql, lRows, True)
				End If 'IF gbTSEnableFlag
				If iMsgReply = True Then
					cTrans.Rows = lRows
				End If

		End Select

		DBTransSingle = iMsgReply

DBTransSingle_End:
		oTS = Nothing
		Finally
			Monitor.Exit(mobjLock)
		End Try
	End Function

End Class
