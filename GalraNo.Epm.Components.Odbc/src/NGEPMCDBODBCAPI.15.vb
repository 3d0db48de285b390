Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.FloatingStatus
Imports VB = Microsoft.VisualBasic
Imports GalraNo.Shared.Crypto
Imports GalraNo.Epm.Utilities
Imports GalraNo.Shared.Compression
Imports GalraNo.Shared.CopyFile

Partial Public Class NGEPMCDBODBCAPI
	Implements INGEPMCDB '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	''
	''   INGEPMCDB class
	''
	''   Description:  Generic database class.  Purpose is to implement any generic code
	''                 associated with telestrator database function calls.
	''   Dependencies:
	''

	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'   message components
	''

#Region "DBWriteBinary"
	Public Function DBWriteBinary(ByVal sTrans As String, ByVal sImageID As String, ByVal sFile As String, Optional ByVal bCacheInd As Boolean = False, Optional ByVal bSuppressStatus As Boolean = False) Implements INGEPMCDB.DBWriteBinary
		Dim lHstmt As Integer
		Dim atData() As Byte
		Dim sSQL As String = String.Empty

		Dim iFilenum As Short
		Dim lCnt As Integer

		Dim lPutDataLength As Integer
		Dim iIndex As Short
		Dim cFileCompression As New ZENREROCompression
		Dim bResult As Boolean
		Dim sZipFile As String = String.Empty
		Dim lFileSize As Integer
		Dim bNewImage As Boolean
		Dim bShowStatus As Boolean
		Dim atTrans(1) As MITAREXTransTSType
		Dim sUNCRelativePath As String
		Dim lCntLimit As Integer
		Dim lCntRemainder As Integer
		Dim bLockTaken As Boolean

		sUNCRelativePath = String.Empty
		iIndex = 0

		DBMousePointer(True, 0)

		If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
			meConnectionID = ConnectionType.ngConnectionImages
		End If

		' Clear cached file
		On Error Resume Next
		System.IO.File.Delete(DBGetImageCacheFile(sImageID, bCacheInd, True))
		If Len(sFile) >= Len(msTempDirPath) Then
			If UCase(msTempDirPath) <> Left(UCase(sFile), Len(msTempDirPath)) Then
				System.IO.File.Copy(sFile, DBGetImageCacheFile(sImageID, bCacheInd, True))
			Else
				System.IO.File.Move(sFile, DBGetImageCacheFile(sImageID, bCacheInd, True))
			End If
		Else
			System.IO.File.Copy(sFile, DBGetImageCacheFile(sImageID, bCacheInd, True))
		End If
		On Error GoTo 0

		'Get file in question
		sFile = DBGetImageCacheFile(sImageID, bCacheInd, True)

		'Compress file
		sZipFile = sFile & ".zip"
		iIndex = cFileCompression.ZipFile(sZipFile, sFile, "")

		If iIndex <> 0 Then
			mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - Cannot compress file: " & sFile & ".  Please make sure the file is not currently open  (Ex. An open Microsoft Word document cannot be imported until Word is closed).", MsgBoxStyle.Exclamation, "")
			DBWriteBinary = False
			GoTo PROC_EXIT
		End If

		'Rename file after compression
		On Error Resume Next
		If UCase(sZipFile) <> UCase(DBGetImageCacheFile(sImageID, True, False) & ".zip") Then System.IO.File.Delete(DBGetImageCacheFile(sImageID, True, False) & ".zip")
		Rename(sZipFile, DBGetImageCacheFile(sImageID, True, False) & ".zip")
		sZipFile = DBGetImageCacheFile(sImageID, True, False) & ".zip"

		'Store file in database
		Err.Clear()
		lFileSize = FileLen(sZipFile)
		If Err.Number <> 0 Then
			mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - " & Err.Description & ": " & sZipFile, MsgBoxStyle.Exclamation, "")
			GoTo PROC_EXIT
		End If

		On Error GoTo 0

		bNewImage = False

		'this will figure out if the transaction is an
		'update or insert... normally an update is sent,
		'and if one doesn't exist, then inserts the image.
		'for alternate db catalogs, even though it's an
		'insert, it's really an update.
		If (meImageStorage = ImageStorageType.ngImageStorageAlternateDSN) Then

			If DBGetCodeFileDesc("mf_images,modify_timestamp,image_id", sImageID, 0, vbTab) = sImageID Then
				bNewImage = True
			End If
		End If

		If (meImageStorage = ImageStorageType.ngImageStorageSameDSN Or meImageStorage = ImageStorageType.ngImageStorageAlternateDSN) Then
			If UCase(sTrans) = "UPDATE" And Not bNewImage Then
				sSQL = "UPDATE images SET compressed_ind = 'Y', " & _
						 "image_storage_type = " & CInt(meImageStorage) & ", " & _
						 "image_file_name = '', " & _
						 "image_file_size = " & lFileSize & ", " & _
						 "modified_by=" & mcMisc.User & ",modify_timestamp=getdate(),image_data = ? WHERE image_id = '" & Replace(sImageID, "'", "''") & "'"
			ElseIf UCase(sTrans) = "INSERT" Or bNewImage Then
				'If the new 'modify_timestamp' is not updated in INSERT stmt then getDate() argument should be passed
				sSQL = "INSERT INTO images(" & _
									 "image_id, " & _
									 "compressed_ind, " & _
									 "image_storage_type, " & _
									 "image_file_name, " & _
									 "image_file_size, " & _
									 "created_by, " & _
									 "create_timestamp, " & _
									 "modified_by, " & _
									 "modify_timestamp, " & _
									 "image_data) " & _
								"VALUES (" & _
									 "'" & Replace(sImageID, "'", "''") & "'," & _
										 "'Y'," & _
										 CInt(meImageStorage) & "," & _
										"''," & _
									 lFileSize & "," & _
									 mcMisc.User & ",getdate()," & _
						   mcMisc.User & ",getdate(),?)"


			Else
				'xx LOG ERROR
				mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - Invalid SQL transaction: " & sTrans, MsgBoxStyle.Exclamation, "")
				GoTo PROC_EXIT
			End If
		End If

		'Only show status bar if file is over 40000 bytes, and SilentMode is off
		'(we now know the file size)
		If (lFileSize > 40000) And (bSuppressStatus = False) Then
			bShowStatus = True
			If mcMisc.SilentMode = False Then
				With mcFloatingStatus
					If meImageStorage = ImageStorageType.ngImageStorageSameDSN Then
						.FloatingCaption = "Saving File to Database (bytes)..."
					ElseIf meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
						'the meConnectionID is set to 2 to use the connection object for images..therefore 
						'all the connection variables hdbc,objDBConnect etc should be for images variables.
						meConnectionID = ConnectionType.ngConnectionImages
						.FloatingCaption = "Saving File to Database (bytes)..."
					ElseIf meImageStorage = ImageStorageType.ngImageStorageUNC Then
						.FloatingCaption = "Saving File to File Server..."
					End If

					.MaxRecValue = lFileSize
					.Go()
				End With
			End If
		Else
			bShowStatus = False
		End If

		'Write to database
		On Error GoTo PROC_ERROR
		Threading.Monitor.Enter(mobjLock)
		bLockTaken = True

		Select Case meImageStorage
			Case ImageStorageType.ngImageStorageSameDSN, ImageStorageType.ngImageStorageAlternateDSN

				iIndex = Attempt(modODBC.SQLAllocStmt(macConstants(meConnectionID).Hdbc, lHstmt), "DBWriteBinary SQLAllocStmt", 1)

				macConstants(meConnectionID).Hstmt = lHstmt

				If iIndex = -1 Then
					iIndex = Attempt(modODBC.SQLBindParameter(lHstmt, System.Convert.ToInt16(1), CShort(1), CShort(-2), CShort(-4), lFileSize, System.Convert.ToInt16(0), lPutDataLength, Nothing, CInt(-2)), "DBWriteBinary SQLBindParameter", 1)
					If iIndex = -1 Then
						iIndex = DBExecDirect(lHstmt, sSQL, "DBWriteBinary SQlExecDirect sSQL = " & sSQL)

						If iIndex = -1 Then
							iIndex = Attempt(modODBC.SQLParamData(lHstmt, lPutDataLength), "DBWriteBinary SQLParamData", 1)

							If iIndex = -1 Then

								'open file for binary input
								iFilenum = FreeFile()
								FileSystem.FileOpen(iFilenum, sZipFile, OpenMode.Binary, OpenAccess.Read)

								'Divide by 10000
								lCntLimit = lFileSize \ 10000
								'200000 \ 10000 = 20
								'202500 \ 10000 = 20

								'Mod of 10000
								lCntRemainder = lFileSize Mod 10000
								'202500 Mod 10000 = 2500
								'200000 Mod 10000 = 0
								If lCntRemainder = 0 And lCntLimit = 0 Then
									ReDim atData(1)
									atData(0) = CByte(String.Empty)
									iIndex = Attempt(modODBC.SQLPutData(lHstmt, atData(0), lCntRemainder), "DBWriteBinary SQLPutData", 1)
								ElseIf lCntRemainder > 0 Then
									'process remainder
									ReDim atData(lCntRemainder - 1)
									FileSystem.FileGet(iFilenum, atData)
									iIndex = Attempt(modODBC.SQLPutData(lHstmt, atData(0), lCntRemainder), "DBWriteBinary SQLPutData", 1)
								End If
								ReDim atData(9999)
								For lCnt = 1 To lCntLimit
									If iIndex <> -1 Then Exit For
									'Update status bar
									If bShowStatus = True Then
										If mcMisc.SilentMode = False Then
											mcFloatingStatus.FloatingStatus(CInt((CLng(lCnt) * 10000 * 99) / lFileSize), lCnt * 10000, "", False)
										End If
									End If
									FileSystem.FileGet(iFilenum, atData)
									iIndex = Attempt(modODBC.SQLPutData(lHstmt, atData(0), 10000), "DBWriteBinary SQLPutData", 1)
								Next

								If bShowStatus = True Then
									If mcMisc.SilentMode = False Then
										mcFloatingStatus.FloatingStatus(100, lFileSize, "", False)
									End If
								End If

								'close input file
								FileSystem.FileClose(iFilenum)
								iFilenum = 0

								If iIndex = -1 Then iIndex = Attempt(modODBC.SQLParamData(lHstmt, 0), "DBWriteBinary SQLParamData", 1)

								If iIndex = 2716 Then
									mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - " & "Image not saved.  Image size exceeded database driver limit.", MsgBoxStyle.Exclamation, "")
								End If
							End If
						End If
					End If
				End If

				If iIndex = -1 Then iIndex = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBWriteBinary") Else DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBWriteBinary")

				If (meImageStorage = ImageStorageType.ngImageStorageAlternateDSN) Then
					meConnectionID = ConnectionType.ngConnectionPrimary
				End If

			Case ImageStorageType.ngImageStorageUNC
				bResult = DBWriteBinaryUNC(sZipFile, sUNCRelativePath, bShowStatus)

				If bResult = False Then
					iIndex = 0
					GoTo PROC_EXIT
				End If
				sUNCRelativePath = If(Right(msUNCPath, 1) = "\", msUNCPath, msUNCPath & "\") & GetFileName(sZipFile)

		End Select

		If bShowStatus = True Then
			If mcMisc.SilentMode = False Then
				mcFloatingStatus.StopFloating()
			End If
		End If

		'If image saved successfully then save sUNCRelativePath
		'to images.image_file_name table.
		If CBool((meImageStorage = ImageStorageType.ngImageStorageUNC) And (bResult = True) Or (meImageStorage = ImageStorageType.ngImageStorageAlternateDSN) And (iIndex = -1)) Then
			If (meImageStorage = ImageStorageType.ngImageStorageAlternateDSN) Then
				sUNCRelativePath = ""
			End If

			'Write image data to images table
			If UCase(sTrans) = "UPDATE" Then
				sSQL = "UPDATE images SET compressed_ind = 'Y', " & _
				   "image_storage_type = " & CInt(meImageStorage) & ", " & _
				   "image_file_name = '" & sUNCRelativePath & "', " & _
				   "image_file_size = " & lFileSize & ", " & _
				   "image_data = null, " & _
				   "modified_by=" & mcMisc.User & ",modify_timestamp=getdate() " & _
				  "WHERE image_id = '" & Replace(sImageID, "'", "''") & "'"
			ElseIf UCase(sTrans) = "INSERT" Then
				'If the new 'modify_timestamp' is not updated in INSERT stmt then getDate() argument should be passed
				sSQL = "INSERT INTO images(" & _
								 "image_id, " & _
								 "compressed_ind, " & _
								 "image_storage_type, " & _
								 "image_file_name, " & _
								 "image_file_size, " & _
								 "created_by, " & _
								 "create_timestamp, " & _
								 "modified_by, " & _
								 "modify_timestamp) " & _
							 "VALUES(" & _
								"'" & Replace(sImageID, "'", "''") & "'," & _
								"'Y'," & _
								 CInt(meImageStorage) & "," & _
								 "'" & sUNCRelativePath & "'," & _
								 lFileSize & "," & _
								 mcMisc.User & ",getdate()," & _
				   mcMisc.User & ",getdate())"

			Else
				'xx LOG ERROR
				mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - Invalid SQL transaction: " & sTrans, MsgBoxStyle.Exclamation, "")
				GoTo PROC_EXIT
			End If

			atTrans(0) = New MITAREXTransTSType
			atTrans(0).Init()

			atTrans(0).Sql = sSQL

			iIndex = mcMisc.Process(DBExecManyTS(atTrans, False, False))

			If iIndex <> -1 Then
				mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - Image pointer to write to database, ImageID = " & sImageID & "." & vbCrLf & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
				DBWriteBinary = False
				GoTo PROC_EXIT
			End If
		End If

		On Error Resume Next
		System.IO.File.Delete(sFile)
		System.IO.File.Delete(sZipFile)
		On Error GoTo 0

PROC_EXIT:
		If bLockTaken Then Threading.Monitor.Exit(mobjLock) : bLockTaken = False
		DBMousePointer(False, 0)

		cFileCompression = Nothing
		atTrans = Nothing
		Erase atTrans

		DBWriteBinary = iIndex
		Exit Function

PROC_ERROR:
		If iFilenum <> 0 Then FileSystem.FileClose(iFilenum)
		If bLockTaken Then Threading.Monitor.Exit(mobjLock)
		Throw Err.GetException()

	End Function

	Private Function DBWriteBinaryUNC(ByVal sFile As String, ByVal sRemoteFile As String, ByVal bShowStatus As Boolean) As Boolean

		Dim csCopyDLL As New ZENREROCopyFile
		Dim bResult As Boolean = True

		'INTEGRITY 9.5
		'moving copying of image file 'sFile (Zip file is created
		'before passed to this function to copy to UNC' to UNC path
		'sRemoteFile (relative path) is appended to UNC path value in option settings
		'and copied to UNC path value full path

		If Right(msUNCPath, 1) = "\" Then
			sRemoteFile = msUNCPath & GetFileName(sFile)
		Else
			sRemoteFile = msUNCPath & "\" & GetFileName(sFile)
		End If
		'sRemoteFile=path of image file within the UNC path which value is in db

		'add the bShowStatus flag variable to check if the file size is greater than 40000 bytes then show status
		If bShowStatus = True AndAlso (mcMisc.SilentMode = False) Then
			'the status bar variable mcFloatingStatus needs to be passed to the copy dll so that
			'the image copied is shown on the user status bar.
			csCopyDLL.Progress = mcFloatingStatus.ProgressObject

		End If

		' error handling in case of error in copyfile function
		If csCopyDLL.CopyFile(sFile, sRemoteFile) <> 0 Then
			mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinaryUNC - Cannot copy file to UNC path: " & msUNCPath & "." & vbCrLf & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
			bResult = False
		End If

		'destroy the object
		csCopyDLL = Nothing

		' return the result of the operation
		Return bResult

	End Function
#End Region
	Public Function DBExecStoredProcedure(ByVal lHstmt As Integer, ByVal cProcedure As MITAREXProcedure, Optional ByVal bResultSet As Boolean = False) As Short Implements INGEPMCDB.DBExecStoredProcedure

		Dim iIndex As Short
		Dim iParmCnt As Short

		Dim pl As Integer

		Dim cParmIn As MITAREXProcedure
		Dim cProcParm As MITAREXProcedureParm
		Dim bInvalidParm As Boolean

		Dim lParmSize As Integer

		Dim sSQL As String

		cParmIn = New MITAREXProcedure

		For iIndex = 0 To cProcedure.ParmCount() - 1
			cProcParm = New MITAREXProcedureParm
			cParmIn.CopyParm(cProcedure.Parm(iIndex))
		Next

		bInvalidParm = False

		'Initialize all parameter so they are no longer flagged with parm default
		cProcedure.InitParms()

		For iIndex = mcolProcedureIndex(cProcedure.ProcedureName).StartIndex To mcolProcedureIndex(cProcedure.ProcedureName).EndIndex

			cProcParm = New MITAREXProcedureParm

			cProcedure.CopyParm(mcolCachedProcedureParms(iIndex))
			cProcedure.Parm(mcolCachedProcedureParms(iIndex).ParmName).ParmDefault = True

		Next

		On Error Resume Next

		For iIndex = 0 To cParmIn.ParmCount() - 1

			cProcedure.Parm(cParmIn.Parm(iIndex).ParmName).ParmValue = cParmIn.Parm(cParmIn.Parm(iIndex).ParmName).ParmValue
			If Err.Number = 91 Then
				If bInvalidParm = False Then
					mcMisc.ShowMessageBox("Invalid parameter name, " & cParmIn.Parm(iIndex).ParmName & ", or missing stored procedure, " & cProcedure.ProcedureName & ".", MsgBoxStyle.Exclamation, "")
					bInvalidParm = True
				End If
			End If
			cProcedure.Parm(cParmIn.Parm(iIndex).ParmName).ParmFormat = cParmIn.Parm(cParmIn.Parm(iIndex).ParmName).ParmFormat
			cProcedure.Parm(cParmIn.Parm(iIndex).ParmName).ParmDefault = False
		Next

		On Error GoTo 0

		'Pull parameters for stored procedure that have defaults
		'From routine database table
		'Bind parameter to a column
		iParmCnt = 0

		For pl = 0 To cProcedure.ParmCount() - 1

			If (cProcedure(pl).ParmDefault = True AndAlso (cProcedure(pl).ParmDirection = ParmDirection.ngParmDirectionOutput OrElse cProcedure(pl).ParmDirection = ParmDirection.ngParmDirectionInputOutput)) OrElse (cProcedure(pl).ParmFormat = TransTypeFormat.mmFormatLongText) Then
				iParmCnt = iParmCnt + 1

				cProcedure(pl).ParmBindColumn = iParmCnt

				ReDim Preserve gatBindParms(iParmCnt)

				gatBindParms(iParmCnt).ayParm = System.Text.ASCIIEncoding.GetEncoding(1252).GetBytes(Space(255) + vbNullChar)

				'Bind local programming variables
				lParmSize = 255
				If (cProcedure(pl).ParmFormat = TransTypeFormat.mmFormatLongText) Then
					'Oracle stored procedure will need to explicitly define
					'the size of the buffer to be returned
					gatBindParms(iParmCnt).ayParm = System.Text.ASCIIEncoding.GetEncoding(1252).GetBytes(Space(32000) + vbNullChar)
					'was originally 8000... not appearing in costcenter codetext.
					'because description of cost center is about 2000 characters.
					If cProcedure(pl).ParmDirection = ParmDirection.ngParmDirectionOutput Or cProcedure(pl).ParmDirection = ParmDirection.ngParmDirectionInputOutput Then
						cProcedure(pl).ParmDefault = True
					End If
					iIndex = Attempt(modODBC.SQLBindParameter(lHstmt, CShort(iParmCnt), System.Convert.ToInt16(cProcedure(pl).ParmDirection), CShort(1), CShort(-1), 0, CShort(1), gatBindParms(iParmCnt).ayParm(0), 32001, 32001), "DBExecStoredProcedure SQLBindParameter", 1)
				Else
					'sqlserver
					iIndex = Attempt(modODBC.SQLBindParameter(lHstmt, CShort(iParmCnt), System.Convert.ToInt16(cProcedure(pl).ParmDirection), CShort(1), CShort(1), 255, CShort(0), gatBindParms(iParmCnt).ayParm(0), lParmSize + 1, -3), "DBExecStoredProcedure SQLBindParameter", 1)
				End If

				'********************************************************

			ElseIf cProcedure(pl).ParmDirection = ParmDirection.ngParmDirectionInputOutput OrElse cProcedure(pl).ParmDirection = ParmDirection.ngParmDirectionOutput Then

				If cProcedure(pl).ParmValue = String.Empty OrElse cProcedure(pl).ParmValue = "''" Then

					'SQL Server
					iParmCnt = iParmCnt + 1

					cProcedure(pl).ParmBindColumn = iParmCnt

					ReDim Preserve gatBindParms(iParmCnt)


					lParmSize = 255
					cProcedure(pl).ParmDefault = True

					If meDBMS = DBMSList.ngSqlServer Then

						'moved up
						'*****************************************************

						gatBindParms(iParmCnt).ayParm = System.Text.ASCIIEncoding.GetEncoding(1252).GetBytes(Space(255) + vbNullChar)

						If cProcedure(pl).ParmDirection = ParmDirection.ngParmDirectionInputOutput Then
							cProcedure(pl).ParmDirection = ParmDirection.ngParmDirectionOutput
						End If
					Else
						gatBindParms(iParmCnt).ayParm = System.Text.ASCIIEncoding.GetEncoding(1252).GetBytes(" " + New String(ChrW(0), 254))
					End If
					iIndex = Attempt(modODBC.SQLBindParameter(lHstmt, CShort(iParmCnt), System.Convert.ToInt16(cProcedure(pl).ParmDirection), CShort(1), CShort(1), 255, CShort(0), gatBindParms(iParmCnt).ayParm(0), lParmSize + 1, -3), "DBExecStoredProcedure SQLBindParameter", 1)
					' Added check for Oracle and parm direction = Input/Output
				ElseIf meDBMS = DBMSList.ngOracle AndAlso cProcedure(pl).ParmDirection = ParmDirection.ngParmDirectionInputOutput Then

					iParmCnt = iParmCnt + 1

					cProcedure(pl).ParmBindColumn = iParmCnt

					ReDim Preserve gatBindParms(iParmCnt)

					cProcedure(pl).ParmDefault = True
					If Left(cProcedure(pl).ParmValue, 1) = "'" AndAlso Right(cProcedure(pl).ParmValue, 1) = "'" Then
						cProcedure(pl).ParmValue = Mid(cProcedure(pl).ParmValue, 2, Len(cProcedure(pl).ParmValue) - 2)
					End If
					lParmSize = Len(cProcedure(pl).ParmValue) + 1

					' This code place the stored procedure parm value into the correct format for the stored procedure.
					gatBindParms(iParmCnt).ayParm = System.Text.ASCIIEncoding.GetEncoding(1252).GetBytes(cProcedure(pl).ParmValue + vbNullChar)

					iIndex = Attempt(modODBC.SQLBindParameter(lHstmt, CShort(iParmCnt), System.Convert.ToInt16(cProcedure(pl).ParmDirection), CShort(1), CShort(1), 255, CShort(0), gatBindParms(iParmCnt).ayParm(0), lParmSize, lParmSize), "DBExecStoredProcedure SQLBindParameter", 1)
				End If
			End If
		Next

		'Create constructed sql statement
		If cProcedure.ParmCount > 0 Then
			If meDBMS = DBMSList.ngOracle Then
				sSQL = "Call " & cProcedure.ProcedureName & " ("
			Else
				sSQL = "{Call " & cProcedure.ProcedureName & " ("
			End If

			For pl = 0 To cProcedure.ParmCount() - 1
				If pl > 0 Then sSQL = sSQL & ","

				If cProcedure(pl).ParmDefault = True Then
					If cProcedure(pl).ParmDirection = ParmDirection.ngParmDirectionInput Then
						sSQL = sSQL & ""
					Else
						sSQL = sSQL & "?"
					End If
				Else
					sSQL = sSQL & cProcedure(pl).ParmValue
				End If
			Next

			If meDBMS = DBMSList.ngOracle Then
				sSQL = sSQL & ")"
			Else
				sSQL = sSQL & ")}"
			End If
		Else
			If meDBMS = DBMSList.ngOracle Then
				sSQL = "{Call " & cProcedure.ProcedureName & " ()}"
			Else
				sSQL = "{Call " & cProcedure.ProcedureName & "}"
			End If
		End If

		cProcedure.Sql = sSQL

		iIndex = DBExecOne(sSQL, 0, False)

		' Only need to process return values if not returning a result set from a DBExecStoredProc call
		If iIndex = -1 And Not bResultSet Then ProcessProcedureParms(cProcedure)

		DBExecStoredProcedure = iIndex

		cParmIn = Nothing

	End Function

	Private Sub ProcessProcedureParms(ByVal cProcedure As MITAREXProcedure) Implements INGEPMCDB.ProcessProcedureParms
		Dim iParmCnt As Short
		For iParmCnt = 0 To cProcedure.ParmCount() - 1
			If cProcedure(iParmCnt).ParmBindColumn > 0 Then

				cProcedure(iParmCnt).ParmValue = QPTrim(System.Text.ASCIIEncoding.GetEncoding(1252).GetString(gatBindParms(cProcedure(iParmCnt).ParmBindColumn).ayParm))

			End If
		Next iParmCnt
	End Sub

	Public Function DBDropTempTable(ByVal sTableName As String) As Short Implements INGEPMCDB.DBDropTempTable
		On Error GoTo ErrorHandler
		Dim atTrans(2) As MITAREXTransTSType
		Dim iRetVal As Short
		Dim iRetVal1 As Short

		If Not String.IsNullOrEmpty(sTableName) Then
			atTrans(0) = New MITAREXTransTSType
			atTrans(1) = New MITAREXTransTSType

			' Truncate table
			If DBMS = DBMSList.ngOracle Then
				atTrans(0).Sql = "TRUNCATE TABLE " & sTableName
			End If

			' Drop table
			atTrans(1).Sql = "DROP TABLE " & sTableName

			iRetVal1 = DBExecManyTS(atTrans, False, False)
			iRetVal = mcMisc.Process(iRetVal1)

			DBDropTempTable = iRetVal
		End If

PROC_EXIT:
		Array.Clear(atTrans, 0, atTrans.Length)
		Exit Function
ErrorHandler:
		'xx LOG ERROR
		mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBDropTempTable - " & Err.Description & vbCrLf & _
			   "[sTableName = '" & sTableName & "']", MsgBoxStyle.Exclamation, "DBDropTempTable")
		GoTo PROC_EXIT

	End Function

	Public Function DBDropTempTableNoExec(ByVal sTableName As String) As String Implements INGEPMCDB.DBDropTempTableNoExec

		Dim sTable As String = String.Empty

		If DBMS = DBMSList.ngOracle Then
			sTable = "BEGIN EXECUTE IMMEDIATE 'TRUNCATE TABLE " & sTableName & "'; EXECUTE IMMEDIATE 'DROP TABLE " & sTableName & "'; END;"
		Else
			sTable = "DROP TABLE " & sTableName
		End If

		Return sTable

	End Function

End Class 'NGEPMCDBODBCAPI
