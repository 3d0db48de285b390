Imports NG = GalraNo.Data
Imports NGVB = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Data.Odbc
Imports System.Data.SqlClient
Partial Public Class NGEPMCDBADO
	Implements INGEPMCDB

	Public Function DBTransText(ByVal oTrans As Object, ByRef cTrans As MITAREXTransType) As Short Implements INGEPMCDB.DBTransText
		If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
			Try
				Return moParent.RemoteDB.DBTransText(oTrans, cTrans)
			Catch ex As Exception
				CheckRemotingException(ex)
				moParent.IsDistributed = False
				moParent.DBInitEnvironment(Nothing, False)
			End Try
		End If

		Dim iReturn As Short

		Dim lAffectedRows As Integer
		Dim sSQL As String
		Dim sColumn As String
		Dim lTextLen As String
		Dim lReturn As Integer
		Dim iLenStr As Integer
		Dim sText As String
		Dim sValue As String
		Dim cTransType As New MITAREXTransTSType
		Dim lMaxBuffer As Integer
		Dim iIndex As Short

		iReturn = RETURN_GOOD
		sColumn = String.Empty
		sSQL = String.Empty
		sText = String.Empty
		sValue = String.Empty
		lTextLen = String.Empty
		lMaxBuffer = 25601

		SyncLock mobjLock
			Try
				Select Case UCase(Left(cTrans.Trans, 3))
					Case "SEL", "SP_"
						msBuff = New String(Chr(0), lMaxBuffer)
						sColumn = String.Empty


						If Trim(modODBC.String_parse(cTrans.Table, ",", 1, 1)) <> String.Empty Then
							sColumn = Trim(modODBC.String_parse(cTrans.Table, ",", 1, 1)) & "."
							If Left(sColumn, 3) = "{oj" Then
								sColumn = Trim(modODBC.String_parse(sColumn, " ", 2, 2)) & "."
							ElseIf InStr(1, sColumn, " ") > 0 Then
								sColumn = Trim(modODBC.String_parse(sColumn, " ", 2, 2))
							End If
						End If

						If UCase(Left(cTrans.Trans, 3)) = "SP_" Then
							sSQL = cTrans.Trans
						Else
							Select Case DBMS
								Case DBMSList.ngSqlServer
									sSQL = cTrans.Trans & " " & cTrans.Columns & "," & sColumn & "modify_timestamp from " & cTrans.Table & " " & cTrans.Where & " " & cTrans.OrderBy
								Case Else
									sSQL = cTrans.Trans & " " & cTrans.Columns & "," & sColumn & "row_timestamp from " & cTrans.Table & " " & cTrans.Where & " " & cTrans.OrderBy
							End Select
						End If
						cTrans.Sql = sSQL

						If cTrans.GenSQL Then
							iReturn = RETURN_GOOD
						Else
							iReturn = DBStartTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBTransText", sSQL, iIndex)
							lReturn = macConstants(meConnectionID).Hstmt

							If iReturn <> RETURN_GOOD Then Return iReturn

							Try
							If DbDataReaderRead() Then
								gsBuff.Value = GetString(mDbReader, 1, iLenStr)
								If iLenStr > 0 Then
									sValue = Trim(Left(gsBuff.Value, iLenStr))
								Else
									sValue = String.Empty
								End If
								iReturn = DBGetData(lReturn, lTextLen, 2, 53, Nothing)


								gsBuff.Value = GetString(mDbReader, 3, iLenStr)
								If iLenStr > 0 Then
									cTrans.Timestamp = Trim(Left(gsBuff.Value, iLenStr))
								Else
									cTrans.Timestamp = String.Empty
								End If
							End If

							Finally
							iReturn = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBTransText")
							End Try
							msBuff = String.Empty
							If sValue <> String.Empty Then
								oTrans.Text = sValue
							Else
								oTrans.Text = lTextLen
							End If
						End If
					Case "INS"


						If UCase(TypeName(oTrans)) = "TEXTBOX" Then
							sText = DBCheckSingleQuotes(oTrans.Text)
						End If

						If Len(Trim(sText)) > lMaxBuffer Then
							sText = Left(sText, lMaxBuffer)
						End If

						If Len(Trim(sText)) <= 255 Then
							sValue = "'" & sText & "',NULL"
						Else
							sValue = "'','" & sText & "'"
						End If

						If cTrans.Signature = SignatureFormat.mmSigPartial Then
							sSQL = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ",created_by,modified_by,modify_timestamp) values (" & sValue & "," & mcMisc.User & "," & mcMisc.User & ",getdate())"
						ElseIf cTrans.Signature = SignatureFormat.mmSigFull Then
							sSQL = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ",created_by,create_timestamp,modified_by,modify_timestamp) values (" & sValue & "," & mcMisc.User & ",getdate()," & mcMisc.User & ",getdate())"
						Else
							sSQL = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ") values (" & sValue & ")"
						End If
						cTrans.Sql = sSQL

						If cTrans.GenSQL Then
							iReturn = RETURN_GOOD
						Else
							iReturn = DBExecOne(sSQL, lAffectedRows, True)

							If iReturn <> RETURN_GOOD Then Exit Try

							cTrans.Rows = lAffectedRows
						End If
					Case "UPD"

						If UCase(TypeName(oTrans)) = "TEXTBOX" Then
							sText = DBCheckSingleQuotes(oTrans.Text)
						End If

						If Len(Trim(sText)) > lMaxBuffer Then
							sText = Left(sText, lMaxBuffer)
						End If

						If Len(Trim(sText)) <= 255 Then
							sValue = Trim(modODBC.String_parse(cTrans.Columns, ",", 1, 1)) & "='" & sText & "'"
						Else
							sValue = Trim(modODBC.String_parse(cTrans.Columns, ",", 1, 1)) & "='',"
							sValue = sValue & Trim(modODBC.String_parse(cTrans.Columns, ",", 2, 2)) & "='" & sText & "'"
						End If
						sText = String.Empty

						If cTrans.Signature <> SignatureFormat.mmSigNone Then
							sSQL = cTrans.Trans & " " & cTrans.Table & " Set " & sValue & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate() " & cTrans.Where
						Else
							sSQL = cTrans.Trans & " " & cTrans.Table & " Set " & sValue & cTrans.Where
						End If
						cTrans.Sql = sSQL

						If cTrans.GenSQL Then
							iReturn = RETURN_GOOD
							Exit Try
						End If

						If gbTSEnableFlag Then
							If Trim(cTrans.Timestamp) <> String.Empty Then


								cTransType.Table = cTrans.Table
								cTransType.Where = cTrans.Where

								iReturn = DBGetTimeStamp(cTransType, "SINGLE")
								If Trim(cTransType.Timestamp) = Trim(cTrans.Timestamp) Then
									iReturn = DBExecOne(sSQL, lAffectedRows, True)
								Else
									iReturn = -1500
								End If
							Else
								iReturn = DBExecOne(sSQL, lAffectedRows, True)
							End If
						Else
							iReturn = DBExecOne(sSQL, lAffectedRows, True)
						End If

						If iReturn <> RETURN_GOOD Then
							Exit Try
						Else
							cTrans.Rows = lAffectedRows
						End If
					Case "DEL"
						sSQL = cTrans.Trans & " from " & cTrans.Table & " " & cTrans.Where
						cTrans.Sql = sSQL

						If cTrans.GenSQL Then
							iReturn = RETURN_GOOD
							Exit Try
						End If

						If gbTSEnableFlag Then
							If Trim(cTrans.Timestamp) <> String.Empty Then


								cTransType.Table = cTrans.Table
								cTransType.Where = cTrans.Where

								iReturn = DBGetTimeStamp(cTransType, "SINGLE")
								If Trim(cTransType.Timestamp) = Trim(cTrans.Timestamp) Then
									iReturn = DBExecOne(sSQL, lAffectedRows, True)
								Else
									iReturn = -1500
								End If
							Else
								iReturn = DBExecOne(sSQL, lAffectedRows, True)
							End If
						Else
							iReturn = DBExecOne(sSQL, lAffectedRows, True)
						End If

						If iReturn = RETURN_GOOD Then cTrans.Rows = lAffectedRows
				End Select
			Catch ex As Exception
				LogDBError(ex, Nothing)
				iReturn = 0
			End Try
		End SyncLock

		Return iReturn
	End Function

	Private Function ParseCount(ByVal sInput As String, ByVal sDelim As String) As Short
		Dim iCount As Short
		Dim iIndex As Short

		iCount = 0
		iIndex = 0


		Do
			iIndex = InStr(iIndex + 1, sInput, sDelim)

			iCount = iCount + 1
		Loop While iIndex <> 0

		ParseCount = iCount
	End Function

	Public Sub DBMousePointer(ByVal bMode As Boolean, ByVal iSavePointer As Integer) Implements INGEPMCDB.DBMousePointer
		On Error Resume Next


		If gbShowDBMousePointer Then


			If bMode Then
				If giCursorsDeep = 0 Then
					mpSaveCursor = Cursor.Current
					Cursor.Current = Cursors.AppStarting
					gbDBProcessing = True
				End If

				giCursorsDeep = giCursorsDeep + 1
			Else
				giCursorsDeep = giCursorsDeep - 1
				If giCursorsDeep = 0 Then
					Cursor.Current = mpSaveCursor
					gbDBProcessing = False
				End If
			End If

		End If
	End Sub

End Class
