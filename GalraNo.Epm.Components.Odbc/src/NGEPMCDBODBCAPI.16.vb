Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.UI
Imports VB = Microsoft.VisualBasic
Partial Public Class NGEPMCDBODBCAPI
	Implements INGEPMCDB
	
	' This variable is used to lock connection IDs to keep the use of one connection
	'from interfering with another
	'UPGRADE_NOTE: Structure TableMaxLengthsType may require marshalling attributes to be passed as an argument in this Declare statement. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="435DADB5-D773-470E-97DC-5AD13E3F5785"'
	
	'UPGRADE_WARNING: Arrays in structure matTableMaxLengths may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFE0-FE3A2E52FAE1"'
	
	Private Sub DBInitMaxLengths()
		Dim i As Short
		
		ReDim matTableMaxLengths(35)
		For i = 1 To 35
			matTableMaxLengths(i).bLoaded = False
		Next 
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(1).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(1).sName = "ACCOUNTS"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(2).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(2).sName = "APPOINTMENTS"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(3).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(3).sName = "BATCHES"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(4).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(4).sName = "CHARGES"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(5).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(5).sName = "CATEGORIES"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(6).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(6).sName = "CLAIM_DETAIL"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(7).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(7).sName = "CLAIM_PAYERS"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(8).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(8).sName = "CLAIM_REQUESTS"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(9).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(9).sName = "CLAIMS"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(10).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(10).sName = "CLASSIFICATIONS"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(11).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(11).sName = "CPT4_CODE_MSTR"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(12).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(12).sName = "DIAGNOSIS_CODE_MSTR"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(13).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(13).sName = "EMPLOYER_MSTR"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(14).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(14).sName = "ENCOUNTER_NOTES"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(15).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(15).sName = "ENCOUNTER_PAYERS"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(16).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(16).sName = "EVENTS"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(17).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(17).sName = "ICD9CM_CODE_MSTR"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(18).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(18).sName = "INBOX"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(19).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(19).sName = "NOTES"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(20).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(20).sName = "PATIENT"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(21).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(21).sName = "PATIENT_ENCOUNTER"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(22).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(22).sName = "PAYER_MSTR"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(23).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(23).sName = "PERSON"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(24).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(24).sName = "PERSON_EMPLOYERS"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(25).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(25).sName = "PERSON_PAYER"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(26).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(26).sName = "PROVIDER_MSTR"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(27).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(27).sName = "RESOURCES"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(28).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(28).sName = "SERVICE_ITEM_MSTR"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(29).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(29).sName = "TASK_MSTR"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(30).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(30).sName = "TEMPLATES"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(31).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(31).sName = "TODO_ITEMS"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(32).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(32).sName = "TRANSACTIONS"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(33).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(33).sName = "TRANS_DETAIL"
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(34).sName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		matTableMaxLengths(34).sName = "ZIP_MSTR"
	End Sub
	
	Public Function DBLoadColumns(ByVal iIndex As Short, ByRef dtCols As Object) As Short Implements INGEPMCDB.DBLoadColumns
		
		Dim hstmt As Integer
		Dim lSuccess As Short
		Dim lDataLen As Short
		Dim lReturnedLen As Integer
		
		Dim lDataType As Short
		
		Dim lRetStatus As Short
		
		'UPGRADE_WARNING: Couldn't resolve default property of object TableName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Lower bound of fixed length string myColumnName changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-B110-468F-A4E3-39FFDCA1BE29"'
		Dim myColumnName As New VB6.FixedLengthString(30)
		'UPGRADE_WARNING: Couldn't resolve default property of object newColValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Dim newColValue As NGEPMCDBColumns
		
		'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If matTableMaxLengths(iIndex).bLoaded Then
			DBLoadColumns = -1
		Else
			' PRS 00487T None
			
			Dim sColumnName As String
			Dim sTableName As String
			'UPGRADE_WARNING: Couldn't resolve default property of object TableName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			sTableName = matTableMaxLengths(iIndex).sName
			
			lDataLen = 30
			System.Threading.Monitor.Enter(mobjLock)
			
			Try
				lRetStatus = Attempt((modODBC.SQLAllocStmt(macConstants(meConnectionID).Hdbc, hstmt)), "DBLoadColumns SQLAllocStmt", 1)
				
				'added to populate hstmt in connection ID
				macConstants(meConnectionID).Hstmt = hstmt
				
				'UPGRADE_WARNING: Couldn't resolve default property of object mavConstants().Hstmt. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				'UPGRADE_WARNING: Couldn't resolve default property of object mavConstants().Hstmt. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If meDBMS = DBMSList.ngOracle Then
					lRetStatus = Attempt(modODBC.SQLColumns(hstmt, vbNullString, 0, msDBName, msDBName.Length, sTableName, sTableName.Length, vbNullString, 0), "DBLoadColumns SQLAllocStmt", 1)
				Else
					lRetStatus = Attempt(modODBC.SQLColumns(hstmt, vbNullString, 0, vbNullString, 0, sTableName, sTableName.Length, vbNullString, 0), "DBLoadColumns SQLAllocStmt", 1)
				End If
				
				If Not lRetStatus Then
					DBLoadColumns = 0
					lRetStatus = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBLoadColumns")
					GoTo DBLoadColumnsExit
				End If
				
				lDataLen = 30
				
				Do While modODBC.SQLFetch(hstmt) = False
					
					lSuccess = Attempt((modODBC.SQLGetData(hstmt, 4, 1, myColumnName.Value, lDataLen, lReturnedLen)), "DBLoadColumns SQLGetData", 1)
					
					If lReturnedLen >= 1 Then
						sColumnName = UCase(Left(myColumnName.Value, lReturnedLen))
					Else
						sColumnName = "***error***"
					End If
					
					lSuccess = Attempt((modODBC.SQLGetData(hstmt, 5, 1, myColumnName.Value, lDataLen, lReturnedLen)), "DBLoadColumns SQLGetData", 1)
					If lReturnedLen >= 1 Then
						lDataType = CShort(Left(myColumnName.Value, lReturnedLen))
						If lDataType = 1 Or lDataType = 12 Then '1 = SQL_CHAR, 12 = SQL_VARCHAR
							newColValue = New NGEPMCDBColumns
							lSuccess = Attempt((modODBC.SQLGetData(hstmt, 7, 1, myColumnName.Value, lDataLen, lReturnedLen)), "DBLoadColumns SQLGetData", 1)
							
							If lReturnedLen >= 1 Then
								'UPGRADE_WARNING: Couldn't resolve default property of object newColValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
								newColValue.ColumnLength = CShort(Left(myColumnName.Value, lReturnedLen))
							Else
								'UPGRADE_WARNING: Couldn't resolve default property of object newColValue.ColumnLength. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
								newColValue.ColumnLength = CShort("0")
							End If
							
							mcolDBColumns.Add(newColValue, sTableName & "." & sColumnName)
						End If
					End If
				Loop 
				
				'UPGRADE_WARNING: Couldn't resolve default property of object matTableMaxLengths(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				matTableMaxLengths(iIndex).bLoaded = True
				
				' PRS 00487T End
				
				lRetStatus = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBLoadColumns")
				DBLoadColumns = -1
			Finally
				System.Threading.Monitor.Exit(mobjLock)
			End Try
			newColValue = Nothing
		End If
DBLoadColumnsExit: 
	End Function
	
	' macHelp and macHelpTrans are used in multiple functions for faster access!
	' PRS 00487T New
	' NCC PRS 00173T
	'UPGRADE_NOTE: Declaration of mcolCachedProcedureParms was changed from Public to Private. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	'UPGRADE_NOTE: Declaration of mcolProcedureIndex was changed from Public to Private. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	' PRS 00487T End
	
	Public Function DBLoadProcedureParms(ByVal sProcedureName As String) As Short Implements INGEPMCDB.DBLoadProcedureParms
		Dim lRetStatus As Short
		Dim hstmt As Integer
		Dim lSuccess As Short
		Dim lDataLen As Short
		Dim lReturnedLen As Integer
		Dim sDataOut As String
		Dim oMITAREXProcedureParm As MITAREXProcedureParm
		Dim lNextEndIndex As Short
		Dim lStartIndex As Short
		
		' PRS 00487T None
		'UPGRADE_WARNING: Lower bound of fixed length string sParmName changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-B110-468F-A4E3-39FFDCA1BE29"'
		Dim sParmName As New VB6.FixedLengthString(50)
		' PRS 00487T End
		
		Dim bParmCollectionCountIsAtLeastOneStandard As Boolean
		
		sProcedureName = LCase(sProcedureName)
		
		On Error Resume Next
		If mcolCachedProcedureParms.Count > 0 Then
			'UPGRADE_WARNING: Couldn't resolve default property of object mcolCachedProcedureParms(sProcedureName). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If Not mcolCachedProcedureParms(sProcedureName) Is Nothing Then
				If Err.Number <> 5 Then
					DBLoadProcedureParms = -1
					Exit Function
				End If
			End If
		End If
		On Error GoTo 0
		
		bParmCollectionCountIsAtLeastOneStandard = False
		
		lDataLen = 50
		System.Threading.Monitor.Enter(mobjLock)
		On Error GoTo DBLoadProcedureParmsError
		
		lSuccess = Attempt((modODBC.SQLAllocStmt(macConstants(meConnectionID).Hdbc, hstmt)), "DBLoadProcedureParms SQLAllocStmt", 1)
		
		'added to populate hstmt in connection ID
		macConstants(meConnectionID).Hstmt = hstmt
		
		If modODBC.geDBMS = DBMSList.ngOracle Then
			lSuccess = Attempt(modODBC.SQLProcedureColumns(hstmt, 0, 0, UCase(msDBName), Len(msDBName), UCase(sProcedureName), -3, 0, 0), "DBLoadProcedureParms SQLAllocStmt", 1)
		Else
			lSuccess = Attempt(modODBC.SQLProcedureColumns(hstmt, 0, 0, 0, 0, UCase(sProcedureName), -3, 0, 0), "DBLoadProcedureParms SQLAllocStmt", 1)
		End If
		
		If Not lSuccess Then
			DBLoadProcedureParms = 0
			System.Threading.Monitor.Exit(mobjLock)
			Exit Function
		End If
		
		' PRS 00487T New
		lNextEndIndex = 0
		lStartIndex = mcolCachedProcedureParms.Count
		
		Do While modODBC.SQLFetch(hstmt) = False
			
			'UPGRADE_WARNING: Couldn't resolve default property of object myCharSQL_DATA_TYPE(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			lSuccess = Attempt((modODBC.SQLGetData(hstmt, 4, 1, sParmName.Value, lDataLen, lReturnedLen)), "DBLoadProcedureParms SQLGetData", 1)
			
			If lReturnedLen >= 1 Then
				sDataOut = Trim(Left(sParmName.Value, lReturnedLen))
			Else
				sDataOut = "***error***"
			End If
			
			If Left(sDataOut, 1) = "@" Then
				sDataOut = Right(sDataOut, Len(sDataOut) - 1)
			End If
			
			If sDataOut <> "RETURN_VALUE" Then
				
				bParmCollectionCountIsAtLeastOneStandard = True
				lNextEndIndex = lNextEndIndex + 1
				
				oMITAREXProcedureParm = New MITAREXProcedureParm
				oMITAREXProcedureParm.ParmName = sDataOut
				
				lSuccess = Attempt((modODBC.SQLGetData(hstmt, 5, 1, sParmName.Value, lDataLen, lReturnedLen)), "DBLoadProcedureParms SQLGetData", 1)
				If lReturnedLen >= 1 Then
					oMITAREXProcedureParm.ParmDirection = CShort(Left(sParmName.Value, lReturnedLen))
				End If
				
				lSuccess = Attempt((modODBC.SQLGetData(hstmt, 6, 1, sParmName.Value, lDataLen, lReturnedLen)), "DBLoadProcedureParms SQLGetData", 1)
				If lReturnedLen >= 1 Then
					oMITAREXProcedureParm.ParmSQLDataType = CShort(Left(sParmName.Value, lReturnedLen))
				End If
				
				mcolCachedProcedureParms.Add(oMITAREXProcedureParm, sProcedureName & "." & sDataOut)
			End If
			'UPGRADE_WARNING: End of member ParmCollection.Add() has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		Loop 
		' PRS 00487T End
		
		lSuccess = DBEndTrans(macConstants(meConnectionID).Hdbc, hstmt, "DBLoadProcedureParms")
		
		'Add to the list even if empty!
		oMITAREXProcedureParm = New MITAREXProcedureParm
		mcolCachedProcedureParms.Add(oMITAREXProcedureParm, sProcedureName)
		
		Dim oIndex As MITAREXIndex
		oIndex = New MITAREXIndex
		oIndex.StartIndex = lStartIndex
		oIndex.EndIndex = lStartIndex + lNextEndIndex - 1
		mcolProcedureIndex.Add(oIndex, sProcedureName)
		
		DBLoadProcedureParms = -1
		System.Threading.Monitor.Exit(mobjLock)
		oMITAREXProcedureParm = Nothing
		Exit Function
		
DBLoadProcedureParmsError: 
		System.Threading.Monitor.Exit(mobjLock)
		Err.Raise(Err.Number, Err.Source, Err.Description)
	End Function
	
	'processes theDBGetImageCacheFileDBGetImageCacheFile and checks for first, BCACHE_IND, folder and then
	'the other folder (BNONCACHE), to find the specified image! It returns the actual image path when found,
	'otherwise, returns empty string
	Private Function DBCheckImageCache(ByVal sImageTimestamp As String, ByVal bCacheInd As Boolean) As String
		Dim sTempImageFile As String
		Dim sFirstFolderCheck As String
		
		sFirstFolderCheck = String.Empty
		sTempImageFile = String.Empty
		sTempImageFile = DBGetImageCacheFile(sImageTimestamp, bCacheInd)

        On Error GoTo lbl_Exit

		If Dir(sTempImageFile) = "" Then
			'first, cache folder does not have the gif!
			'file is not cached or is in the other folder (opposite folder check!)
			sFirstFolderCheck = sTempImageFile
			sTempImageFile = DBGetImageCacheFile(sImageTimestamp, Not bCacheInd)
			
			If Dir(sTempImageFile) = "" Then
				'file is not cached and is not in the other folder - reset to check the first image location!
				sTempImageFile = sFirstFolderCheck
			End If
		End If
		
		'at this point, we know that user wants file from the opposite folder - BNONCACHE/BCACHE_IND - or that
		'the file is not cached and is not in the other folder!
		If FileLen(sTempImageFile) > 0 Then
			DBCheckImageCache = sTempImageFile
		Else
			DBCheckImageCache = String.Empty
		End If
		Exit Function
		
lbl_Exit: 
		DBCheckImageCache = String.Empty
	End Function
	
	'based on cache indicator and add extension parameters, this method returns the following possible
	'values for this function
	'   UCase(mcMisc.TempDirPath & "~NG" & timestamp & ".sav")
	'   UCase(mcMisc.TempDirPath & "~NG" & timestamp)
	'   UCase(mcMisc.TempDirPath & "~TempNG" & timestamp & ".sav")
	'   UCase(mcMisc.TempDirPath & "~TempNG" & timestamp)
	'if cache directy is true!
	Private Function DBGetImageCacheFile(ByVal sImageTimestamp As String, Optional ByVal bCacheInd As Boolean = False, Optional ByVal bAddExtension As Boolean = True)
		If bCacheInd Then
			If bAddExtension Then
				DBGetImageCacheFile = UCase(msTempDirPath & ngCacheTempFilePrefix & sImageTimestamp & ".SAV")
			Else
				DBGetImageCacheFile = UCase(msTempDirPath & ngCacheTempFilePrefix & sImageTimestamp)
			End If
		Else
			If bAddExtension Then
				DBGetImageCacheFile = UCase(msTempDirPath & ngNonCacheTempFilePrefix & sImageTimestamp & ".SAV")
			Else
				DBGetImageCacheFile = UCase(msTempDirPath & ngNonCacheTempFilePrefix & sImageTimestamp)
			End If
		End If
	End Function
	
	Public Function DBBuildMultiSelectSQL(ByVal sColumn As String, ByVal oCtrl As Object, ByVal iKeyColumn As Short) As String Implements INGEPMCDB.DBBuildMultiSelectSQL
		Dim sList As String
		Dim bGotOne As Boolean
		Dim iRowCount As Short
		
		sList = String.Empty
		bGotOne = False
		sList = sColumn & " IN ("
		
		Select Case UCase(TypeName(oCtrl))
			Case "SSCOMBOBOXEX", "AXSSCOMBOBOXEX", "NGEPMCCOMBOEX"
				For iRowCount = 0 To oCtrl.ListItems.Count - 1
					'Do something with structure element members.
					With oCtrl
						If .ListItems.Item(iRowCount).Text <> "All" Then
							If .ListItems.Item(iRowCount).Selected Then
								If modODBC.String_parse(.ListItems.Item(iRowCount).TagVariant, vbTab, iKeyColumn, iKeyColumn) <> "SELF" Then
									sList = sList & "'" & Replace(modODBC.String_parse(.ListItems.Item(iRowCount).TagVariant, vbTab, iKeyColumn, iKeyColumn), "'", "''") & "',"
									bGotOne = True
								End If
							End If
						End If
					End With
				Next iRowCount
		End Select
		
		If Right(sList, 1) <> "," Then bGotOne = False
		sList = Left(sList, Len(sList) - 1) & ")"
		
		If Not bGotOne Then
			sList = vbNullString
		End If
		
		DBBuildMultiSelectSQL = sList
		
	End Function
	
	Public Function EncryptPassword(ByVal sUncryptPassword As String, ByVal sKey As String) As String Implements INGEPMCDB.EncryptPassword
		Dim oBlowfish As New GalraNo.Shared.Crypto.Blowfish
		EncryptPassword = oBlowfish.EncryptString(sUncryptPassword, sKey)
		oBlowfish = Nothing
	End Function
	
	Public Function DecryptPassword(ByVal sEncryptPassword As String, ByVal sKey As String) As String Implements INGEPMCDB.DecryptPassword
		Dim oBlowfish As New GalraNo.Shared.Crypto.Blowfish
		DecryptPassword = oBlowfish.DecryptString(sEncryptPassword, sKey)
		oBlowfish = Nothing
	End Function
	
	Public Function DBBatchInsert(ByVal sBatchInsertTable As String, ByVal sBatchInsertFile As String, ByVal sBatchInsertColumns As String, ByVal sBatchInsertFormats As String, ByVal sBatchInsertBatchSize As String, ByVal sDelimiter As String, ByVal bTruncateTable As Boolean) As Short Implements INGEPMCDB.DBBatchInsert
		Dim iFileNumber As Short
		Dim bEOF As Boolean
		Dim adThisData(1) As MITAREXTransTSType
		Dim sInsertSQL As String
		Dim lCursor As Integer
		Dim transType As New MITAREXTransType
		
		' PRS 00837T New
		Dim d, t As Short
		Dim sNewBatchInsertValues As String
		Dim iRecCount As Integer
		' PRS 00827T End
		
		Dim sOb7Data As String
		Dim waListData(,) As String
		Dim wiOb7Cols As Short
		Dim wiOb7Rows As Integer
		
		' this variable is used to hold the list of insert column names!
		Dim sInsertColumnsList As String = String.Empty
		
		' Task # 61980
		Dim sInsertColumnValue As String = String.Empty
		
		On Error Resume Next
		
		DBMousePointer(True, lCursor)
		
		waListData = Nothing
		adThisData(1) = New MITAREXTransTSType
		
		' get the file handle
		iFileNumber = FreeFile
		' open the batch file
		FileOpen(iFileNumber, sBatchInsertFile, OpenMode.Input)
		
		If Err.Number = 0 Then
			On Error GoTo DBBatchInsertError
			
			' tells us if we want to empty the table before the insert
			If bTruncateTable Then
				adThisData(1).Sql = "DELETE FROM " & sBatchInsertTable
				DBBatchInsert = DBExecManyTS(adThisData, False, False)
				adThisData(1) = New MITAREXTransTSType
			End If
			
			' get the first record
			sOb7Data = LineInput(iFileNumber)
			
			If EOF(iFileNumber) And sOb7Data = String.Empty Then
				' the first record is also the last record,
				' and is empty this means the file is empty
				DBBatchInsert = 0
			Else
				iRecCount = 0
				DBBatchInsert = -1
				bEOF = False
			End If
			
			While DBBatchInsert = -1 And Not bEOF
				
				' reinitialize the sql command to include everything for the next batch
				sInsertSQL = ""
				
				' PRS 00837T New
				For d = 1 To CInt(sBatchInsertBatchSize)
					
					If sOb7Data <> String.Empty Then
						
						sInsertColumnsList = ""
						sNewBatchInsertValues = ""
						
						' parse the list of columns to go into this table
						For t = 1 To ParseCount(sBatchInsertColumns, ",")
							' Task # 61980
							Select Case CDbl(String_parse(sBatchInsertFormats, ",", t, t)) Mod 100
								Case 0
									sInsertColumnsList = sInsertColumnsList & String_parse(sBatchInsertColumns, ",", t, t) & ","
									
									If CLng(CDbl(String_parse(sBatchInsertFormats, ",", t, t))) \ 100 = 1 Then
										sNewBatchInsertValues = sNewBatchInsertValues & "'" & RTrim(DBCheckSingleQuotes(String_parse(sOb7Data, sDelimiter, t, t))) & "',"
									Else
										sNewBatchInsertValues = sNewBatchInsertValues & "'" & RTrim(String_parse(sOb7Data, sDelimiter, t, t)) & "',"
									End If
									
								Case 1
									sInsertColumnsList = sInsertColumnsList & String_parse(sBatchInsertColumns, ",", t, t) & ","
									sInsertColumnValue = String_parse(sOb7Data, sDelimiter, t, t)
									If sInsertColumnValue = String.Empty Then
										sInsertColumnValue = ngStoredProcedureNullParm
									End If
									sNewBatchInsertValues = sNewBatchInsertValues & sInsertColumnValue & ","
								Case 2
									sInsertColumnsList = sInsertColumnsList & String_parse(sBatchInsertColumns, ",", t, t) & ","
									sInsertColumnValue = String_parse(sOb7Data, sDelimiter, t, t)
									If sInsertColumnValue = String.Empty Then
										sInsertColumnValue = ngStoredProcedureNullParm
									End If
									sNewBatchInsertValues = sNewBatchInsertValues & "0x" & sInsertColumnValue & ","
								Case -1
							End Select
						Next t
						
						sInsertColumnsList = Left(sInsertColumnsList, Len(sInsertColumnsList) - 1)
						sNewBatchInsertValues = Left(sNewBatchInsertValues, Len(sNewBatchInsertValues) - 1)
						
						sInsertSQL = sInsertSQL & "INSERT INTO " & sBatchInsertTable & " (" & sInsertColumnsList & ") " & "VALUES (" & sNewBatchInsertValues & ")" & vbCrLf
						iRecCount = iRecCount + 1
						
					End If
					' it will insert all the statements at once!
					If sInsertSQL <> vbNullString Then
						adThisData(1).Sql = sInsertSQL
						DBBatchInsert = DBExecManyTS(adThisData, False, False)
						sInsertSQL = ""
					End If
					
					If EOF(iFileNumber) Then
						bEOF = True
						Exit For
					End If
					sOb7Data = LineInput(iFileNumber)
					
				Next d
				' PRS 00837T End
				
			End While
			' close the file and free the handle
			FileClose(iFileNumber)
			
			If DBBatchInsert = -1 Then
				With transType
					'contact the db and ask it for the number of dist. records
					.Init()
					.Trans = "select"
					.Table = sBatchInsertTable
					.Columns = "count(*)"
				End With
				DBBatchInsert = DBLoadArray(transType, waListData, wiOb7Cols, wiOb7Rows, Nothing)
				If DBBatchInsert = -1 Then
					' now check to see that the number of records inserted is the
					' same as the number of records in the file
					If bTruncateTable AndAlso iRecCount <> CDbl(Trim(waListData(1, 1))) Then
						'UPGRADE_TODO: Couldn't resolve default property of object mcMisc.ErrorContactMsg. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						Call mcMisc.ShowMessageBox("Error: The number of inserted rows (" & Trim(waListData(1, 1)) & ") does not match with number of records in the supplied file (" & Trim(CStr(iRecCount)) & ")." & vbCrLf & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
					End If
				End If
			End If
		End If
		
DBBatchInsertCleanup: 
		On Error Resume Next
		transType = Nothing
		Erase adThisData
		adThisData = Nothing
		Erase waListData
		waListData = Nothing
		' PRS and 00508T End
		
		'reset the err object and turn off the inline error handling!
		On Error GoTo 0
		
		DBMousePointer(False, lCursor)
		Exit Function
		
DBBatchInsertError: 
		FileClose(iFileNumber)
		DBBatchInsert = 0
		Resume DBBatchInsertCleanup
	End Function
	
	Private Function GetSQLLogDirectory() As String
		If mcMisc.LocalDirectory = String.Empty Then
			GetSQLLogDirectory = "C:\GalraNoEPM\"
		Else
			If Right(mcMisc.LocalDirectory, 1) = "\" Then
				GetSQLLogDirectory = mcMisc.LocalDirectory
			Else
				GetSQLLogDirectory = mcMisc.LocalDirectory & "\"
			End If
		End If
	End Function
	
	Private Function GetShortName(ByVal sLongName As String) As String
		
		Dim sReturned As New VB6.FixedLengthString(255)
		'UPGRADE_WARNING: GetShortPathName has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		Call modODBC.GetShortPathName(sLongName, sReturned.Value, 255)
		GetShortName = Left(sReturned.Value, InStr(1, sReturned.Value, Chr(0)) - 1)
		
	End Function
End Class
