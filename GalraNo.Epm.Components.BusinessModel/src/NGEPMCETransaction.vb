Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.BusinessModel.MITAREXBusinessEnums
Imports GalraNo.Shared.Crypto
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class NGEPMCETransaction
	
	
	Public Event ValidationError(ByVal ErrorCode As TransactionValidationErrorConstants)
	
	
	Private msID As String
	Private msTransactionID As String
	Private msTransFirstNbr As String
	
	Private msCardholderName As String
	Private msAcctholderName As String
	Private msCardNbr As String
	Private msExpMonth As String
	Private msExpYear As String
	Private menumPayMethod As PayMethods
	Private msenumVendor As ETVendors
	Private msBankAcctNbr As String
	Private msRoutingNbr As String
	Private msBankAcctType As String
	Private msCheckType As String
	
	Private mcAmount As Decimal
	Private msMerchantID As String
	Private msRegKeyID As String
	Private msAddress As String
	Private msZipCode As String
	Private msUserID As String
	Private msTrackData As String
	Private msPaymentDesc As String
	Private mcSaleTaxAmount As Decimal
	Private msPONumber As String
	Private msTaxInd As String
	Private msUserDef1 As String
	Private msUserDef2 As String
	Private msUserDef3 As String
	Private msUserDef4 As String
	Private msStatus As String
	Private msSettledDate As String
	Private msETPostDate As String
	Private msCVVCode As String
	Private msMessage As String
	Private msAuthCode As String
	Private msAVSCode As String
	Private msRefID As String
	Private msSuccess As String
	Private msETProcessDate As String
	Private msPracticeID As String
	
	Private menumTranType As ETranTypes
	
	Private msCreditID As String
	Private mcInitCRAmt As Decimal
	Private mcSumCredVoid As Decimal
	
	
	Private msDBPayMethod As String
	Private msDBETranType As String
	Private msDBETVendors As String
	
	
	Private mobjParent As Object
	
	' the associate of an Etransaction is its actual Transaction object
	
	Private mobjAssociatedETransaction As NGEPMCETransaction
	Private mbNewETransaction As Boolean
	Private mbDestroy As Boolean
	Private mbFormLoaded As Boolean
	Private moFormFloat As Object
	Private miIndex As Short ' index of this Etrans within the Etrans list
	
	Private mcolProperties As Collection
	Private mcolCompareProperties As Collection
	Private menumSQLTransType As SQLTransTypeConstants
	Private mobjTransTS() As MITAREXTransTSType
	Private mobjSQL As MITAREXTransType
	Private mobjTimeStamp As MITAREXTransTSType
	
	Public Property CreditID() As String
		Get
			
			CreditID = msCreditID
			
		End Get
		Set(ByVal Value As String)
			
			msCreditID = RTrim(Value)
			
		End Set
	End Property
	
	
	Public Property ETranType() As ETranTypes
		Get
			
			ETranType = menumTranType
			
		End Get
		Set(ByVal Value As ETranTypes)
			
			menumTranType = CInt(RTrim(CStr(Value)))
			
			Select Case menumTranType
				Case ETranTypes.mmEtranTypeCredit
					DBETranType = "C"
				Case ETranTypes.mmETranTypeSale
					DBETranType = "S"
				Case ETranTypes.mmETranTypeVoid
					DBETranType = "V"
				Case Else
					DBETranType = vbNullString
			End Select
			
		End Set
	End Property
	
	Public Property DBETranType() As String
		Get
			DBETranType = msDBETranType
		End Get
		Set(ByVal Value As String)
			msDBETranType = RTrim(Value)
		End Set
	End Property
	
	
	
	
	Public Property ETProcessDate() As String
		Get
			ETProcessDate = msETProcessDate
		End Get
		Set(ByVal Value As String)
			msETProcessDate = RTrim(Value)
		End Set
	End Property
	
	Public Property Success() As String
		Get
			Success = msSuccess
		End Get
		Set(ByVal Value As String)
			msSuccess = RTrim(Value)
		End Set
	End Property
	
	
	
	Public Property ID() As String
		Get
			ID = msID
		End Get
		Set(ByVal Value As String)
			msID = RTrim(Value)
		End Set
	End Property
	
	Public Property TransactionID() As String
		Get
			TransactionID = msTransactionID
		End Get
		Set(ByVal Value As String)
			msTransactionID = RTrim(Value)
		End Set
	End Property
	
	Public Property TransFirstNbr() As String
		Get
			TransFirstNbr = msTransFirstNbr
		End Get
		Set(ByVal Value As String)
			msTransFirstNbr = RTrim(Value)
		End Set
	End Property
	
	
	Public Property PracticeID() As String
		Get
			PracticeID = msPracticeID
		End Get
		Set(ByVal Value As String)
			msPracticeID = RTrim(Value)
		End Set
	End Property
	
	Public Property CardholderName() As String
		Get
			CardholderName = msCardholderName
		End Get
		Set(ByVal Value As String)
			msCardholderName = RTrim(Value)
		End Set
	End Property
	
	Public Property AcctholderName() As String
		Get
			AcctholderName = msAcctholderName
		End Get
		Set(ByVal Value As String)
			msAcctholderName = RTrim(Value)
		End Set
	End Property
	
	Public Property CardNbr() As String
		Get
			CardNbr = msCardNbr
		End Get
		Set(ByVal Value As String)
			msCardNbr = RTrim(Value)
		End Set
	End Property
	
	Public Property ExpMonth() As String
		Get
			ExpMonth = msExpMonth
		End Get
		Set(ByVal Value As String)
			msExpMonth = RTrim(Value)
		End Set
	End Property
	
	Public Property ExpYear() As String
		Get
			ExpYear = msExpYear
		End Get
		Set(ByVal Value As String)
			msExpYear = RTrim(Value)
		End Set
	End Property
	
	' These are the values used when persisting the data to the Transactions table
	Public Property DBPayMethod() As String
		Get
			DBPayMethod = msDBPayMethod
		End Get
		Set(ByVal Value As String)
			msDBPayMethod = Value
		End Set
	End Property
	
	
	
	
	Public Property InitCredAmt() As Decimal
		Get
			InitCredAmt = mcInitCRAmt
		End Get
		Set(ByVal Value As Decimal)
			mcInitCRAmt = Value
		End Set
	End Property
	
	
	Public Property PayMethod() As PayMethods
		Get
			PayMethod = menumPayMethod
		End Get
		Set(ByVal Value As PayMethods)
			menumPayMethod = Value
			
			Select Case menumPayMethod
				Case PayMethods.mmCreditCard
					DBPayMethod = "C"
				Case PayMethods.mmDebitCard
					DBPayMethod = "D"
				Case PayMethods.mmETCheck
					DBPayMethod = "H"
				Case Else
					DBPayMethod = vbNullString
			End Select
		End Set
	End Property
	
	Public Property Vendor() As ETVendors
		Get
			Vendor = msenumVendor
		End Get
		Set(ByVal Value As ETVendors)
			msenumVendor = Value
			
			Select Case msenumVendor
				Case ETVendors.mmVisa
					DBVendor = "V"
				Case ETVendors.mmMasterCard
					DBVendor = "M"
				Case ETVendors.mmAmericanExpress
					DBVendor = "A"
				Case ETVendors.mmDiscover
					DBVendor = "D"
				Case Else
					DBVendor = vbNullString
			End Select
		End Set
	End Property
	
	
	Public Property DBVendor() As String
		Get
			DBVendor = msDBETVendors
		End Get
		Set(ByVal Value As String)
			msDBETVendors = RTrim(Value)
		End Set
	End Property
	
	
	Public Property BankAcctNbr() As String
		Get
			BankAcctNbr = msBankAcctNbr
		End Get
		Set(ByVal Value As String)
			msBankAcctNbr = RTrim(Value)
		End Set
	End Property
	
	Public Property RoutingNbr() As String
		Get
			RoutingNbr = msRoutingNbr
		End Get
		Set(ByVal Value As String)
			msRoutingNbr = RTrim(Value)
		End Set
	End Property
	
	Public Property BankAcctType() As String
		Get
			BankAcctType = msBankAcctType
		End Get
		Set(ByVal Value As String)
			msBankAcctType = RTrim(Value)
		End Set
	End Property
	
	
	Public Property CheckType() As String
		Get
			CheckType = msCheckType
		End Get
		Set(ByVal Value As String)
			msCheckType = RTrim(Value)
		End Set
	End Property
	
	Public Property Amount() As Decimal
		Get
			Amount = mcAmount
		End Get
		Set(ByVal Value As Decimal)
			mcAmount = Value
		End Set
	End Property
	
	Public Property MerchantID() As String
		Get
			MerchantID = msMerchantID
		End Get
		Set(ByVal Value As String)
			msMerchantID = RTrim(Value)
		End Set
	End Property
	
	Public Property RegKeyID() As String
		Get
			RegKeyID = msRegKeyID
		End Get
		Set(ByVal Value As String)
			msRegKeyID = RTrim(Value)
		End Set
	End Property
	
	Public Property Address() As String
		Get
			Address = msAddress
		End Get
		Set(ByVal Value As String)
			msAddress = RTrim(Value)
		End Set
	End Property
	
	Public Property ZipCode() As String
		Get
			ZipCode = msZipCode
		End Get
		Set(ByVal Value As String)
			msZipCode = RTrim(Value)
		End Set
	End Property
	
	Public Property UserID() As String
		Get
			UserID = msUserID
		End Get
		Set(ByVal Value As String)
			msUserID = RTrim(Value)
		End Set
	End Property
	
	Public Property TrackData() As String
		Get
			TrackData = msTrackData
		End Get
		Set(ByVal Value As String)
			msTrackData = RTrim(Value)
		End Set
	End Property
	
	Public Property PaymentDesc() As String
		Get
			PaymentDesc = msPaymentDesc
		End Get
		Set(ByVal Value As String)
			msPaymentDesc = RTrim(Value)
		End Set
	End Property
	
	Public Property SaleTaxAmount() As Decimal
		Get
			SaleTaxAmount = mcSaleTaxAmount
		End Get
		Set(ByVal Value As Decimal)
			mcSaleTaxAmount = CDec(RTrim(CStr(Value)))
		End Set
	End Property
	
	Public Property PONumber() As String
		Get
			PONumber = msPONumber
		End Get
		Set(ByVal Value As String)
			msPONumber = RTrim(Value)
		End Set
	End Property
	
	Public Property TaxInd() As String
		Get
			TaxInd = msTaxInd
		End Get
		Set(ByVal Value As String)
			msTaxInd = RTrim(Value)
		End Set
	End Property
	
	Public Property UserDef1() As String
		Get
			UserDef1 = msUserDef1
		End Get
		Set(ByVal Value As String)
			msUserDef1 = RTrim(Value)
		End Set
	End Property
	
	Public Property UserDef2() As String
		Get
			UserDef2 = msUserDef2
		End Get
		Set(ByVal Value As String)
			msUserDef2 = RTrim(Value)
		End Set
	End Property
	
	Public Property UserDef3() As String
		Get
			UserDef3 = msUserDef3
		End Get
		Set(ByVal Value As String)
			msUserDef3 = RTrim(Value)
		End Set
	End Property
	
	Public Property UserDef4() As String
		Get
			UserDef4 = msUserDef4
		End Get
		Set(ByVal Value As String)
			msUserDef4 = RTrim(Value)
		End Set
	End Property
	
	Public Property Status() As String
		Get
			Status = msStatus
		End Get
		Set(ByVal Value As String)
			msStatus = RTrim(Value)
		End Set
	End Property
	
	Public Property SettledDate() As String
		Get
			SettledDate = msSettledDate
		End Get
		Set(ByVal Value As String)
			msSettledDate = RTrim(Value)
		End Set
	End Property
	
	Public Property ETPostDate() As String
		Get
			ETPostDate = msETPostDate
		End Get
		Set(ByVal Value As String)
			msETPostDate = RTrim(Value)
		End Set
	End Property
	
	Public Property CVVCode() As String
		Get
			CVVCode = msCVVCode
		End Get
		Set(ByVal Value As String)
			msCVVCode = RTrim(Value)
		End Set
	End Property
	
	Public Property Message() As String
		Get
			Message = msMessage
		End Get
		Set(ByVal Value As String)
			msMessage = RTrim(Value)
		End Set
	End Property
	
	Public Property AuthCode() As String
		Get
			AuthCode = msAuthCode
		End Get
		Set(ByVal Value As String)
			msAuthCode = RTrim(Value)
		End Set
	End Property
	
	
	Public Property RefID() As String
		Get
			RefID = msRefID
		End Get
		Set(ByVal Value As String)
			msRefID = RTrim(Value)
		End Set
	End Property
	
	Public Property AVSCode() As String
		Get
			AVSCode = msAVSCode
		End Get
		Set(ByVal Value As String)
			msAVSCode = RTrim(Value)
		End Set
	End Property
	
	Public Property Index() As Short
		Get
			Index = miIndex
		End Get
		Set(ByVal Value As Short)
			miIndex = Value
		End Set
	End Property
	
	Public Property SumCredVoid() As Decimal
		Get
			SumCredVoid = mcSumCredVoid
		End Get
		Set(ByVal Value As Decimal)
			mcSumCredVoid = Value
		End Set
	End Property
	
	Private Sub InstantiateObjects()
		mcolProperties = New Collection
		mcolCompareProperties = New Collection
		mobjSQL = New MITAREXTransType
	End Sub
	
	' InitializeProperties sets default values
	Private Sub InitializeProperties()
		mbNewETransaction = False
	End Sub
	
	Public ReadOnly Property Properties() As Object
		Get
			Properties = mcolProperties
		End Get
	End Property
	
	
	Public Function Destroy() As Object
		mobjAssociatedETransaction = Nothing
		mobjParent = Nothing
		Destroy = Nothing
		mobjTransTS = Nothing
		mobjSQL = Nothing
		mobjTimeStamp = Nothing
		moFormFloat = Nothing
		mbDestroy = True
	End Function
	
	
	Public Function DecryptNbr(ByVal sEncrypted As String) As String
		
		Dim objBlowfish As Blowfish
		Dim sSeed As String
		
		objBlowfish = New Blowfish
		sSeed = ""
		DecryptNbr = objBlowfish.DecryptString(sEncrypted, sSeed)
		
	End Function
	
	
	Private Sub Class_Initialize_Renamed()
		
		' Clear the object of any data (just in case)
		Destroy()
		
		InitializeProperties()
		InstantiateObjects()
		mbDestroy = False
		
		' Build property collection
		BuildPropertyCollection(mcolProperties)
		BuildPropertyCollection(mcolCompareProperties)
		
	End Sub

	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	Private Sub Class_Terminate_Renamed()
		
		' Just to make sure
		mcolProperties = Nothing
		
		' The Destroy() function sets objects to nothing
		' and it should never hurt to call it if this object
		' variable has already allocated space
		If Not mbDestroy Then Destroy()
		
	End Sub
	
	
	Public Function CheckChargeCode(ByVal objTrans As MITAREXTransaction) As Boolean
		' Used to check the display of a particular charge code.
		
		Dim aSQLArray(,) As String
		Dim lRecCnt As Integer
		Dim lRv As Short
		Dim bShowChargeCode As Boolean
		Dim objTrans1 As MITAREXTransType
		
		bShowChargeCode = False
		
		Try
			aSQLArray = Nothing
			
			objTrans1 = New MITAREXTransType
			With objTrans1
				.Trans = "SELECT"
				.Columns = "ccunapp_xfer_link_id"
				.Table = "trans_detail"
				.Where = "WHERE trans_id = '" & gcODBC.DBCheckSingleQuotes(objTrans.Id) & "'" & "AND practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' "
			End With
			
			lRv = gcMisc.Process(gcODBC.DBLoadArray(objTrans1, aSQLArray, 0, lRecCnt, Nothing))
			If lRv <> -1 Then Exit Try
			If lRecCnt < 1 Then Exit Try
			
			If Len(aSQLArray(1, 1)) > 0 Then bShowChargeCode = True
			
		Catch ex As Exception
			
			gcMisc.MMErrorMsg(Err, TypeName(Me), "ConfirmEtranDBSave")
			
		End Try
		
		aSQLArray = Nothing
		objTrans1 = Nothing
		CheckChargeCode = bShowChargeCode
		
	End Function
	
	
	Public Function Dirty(Optional ByVal sProperty As String = "") As Boolean
		
		Dim iCtr As Short
		Dim bDirty As Boolean
		
		bDirty = False
		
		BuildPropertyCollection(mcolCompareProperties)
		
		If Len(sProperty) = 0 Then
			
			If mcolCompareProperties.Count <> mcolProperties.Count Then
				If gcMisc.SilentMode Then
					Err.Raise(30022, TypeName(Me) & ".Dirty", Nothing, Nothing, Nothing)
				Else
					gcMisc.MMErrorMsg(Err, TypeName(Me), "Dirty")
				End If
				
				Exit Function
				
			End If
			
			For iCtr = 1 To mcolProperties.Count
				If mcolCompareProperties.Item(iCtr).Value <> mcolProperties.Item(iCtr).Value Then
					' Property has changed
					bDirty = True
					Exit For
				End If
			Next 
		Else
			' Property has changed
			
			If mcolCompareProperties.Item(sProperty).Value <> mcolProperties.Item(sProperty).Value Then
				bDirty = True
			End If
			
		End If
		
		Dirty = bDirty
		
	End Function
	
	
	Public Property NewETransaction() As Boolean
		Get
			NewETransaction = mbNewETransaction
		End Get
		Set(ByVal Value As Boolean)
			mbNewETransaction = Value
			If Len(ID) = 0 Then
				ID = gcODBC.CreateGUID
			End If
		End Set
	End Property
	
	Public Property Parent() As Object
		Get
			Parent = mobjParent
		End Get
		Set(ByVal Value As Object)
			mobjParent = Value
		End Set
	End Property
	
	
	Public Function AllowCreditAmt() As Boolean
		' **CAUTION** Depending upon where this check is made, the attached Transaction
		' object may not be fully populated; verify that the parent Transaction has been
		' loaded with DBAmount before calling this function
		
		
		Dim dblAmount As String
		Dim alETSumAmt(,) As String
		Dim lRv As Short
		Dim lRecCnt As Integer
		Dim objETrans As MITAREXTransType
		
		On Error GoTo AllowCreditAmt_Error
		
		If Me Is Nothing Then
			Exit Function
		End If
		
		AllowCreditAmt = False
		SumCredVoid = 0
		' Returns a Boolean; if true, the amount of the ETrans can be changed
		' if false, then the amount should not be allowed to be edited
		
		objETrans = New MITAREXTransType
		With objETrans
			.Trans = "SELECT"
			.Columns = "sum(e.etran_amt)"
			.Table = "etransactions e left join transactions t on e.trans_id = t.trans_id  "
			.Where = "WHERE e.tran_type in ('C','V') AND e.practice_id = '" & gcODBC.DBCheckSingleQuotes(PracticeID) & "' AND e.transfirst_nbr = '" & gcODBC.DBCheckSingleQuotes(TransFirstNbr) & "' "
		End With
		
		lRv = gcMisc.Process(gcODBC.DBLoadArray(objETrans, alETSumAmt, 0, lRecCnt, Nothing))
		If lRv <> -1 Then Exit Function
		
		If lRecCnt < 1 Then
			gcMisc.ShowMessageBox("No ETransactions Retrieved from Database.  Please Contact Technical Support", MsgBoxStyle.Critical, "")
		Else
			dblAmount = alETSumAmt(1, 1)
			If dblAmount = vbNullString Then
				dblAmount = 0
			End If
			
			SumCredVoid = Convert.ToDecimal(dblAmount)
			
			If Convert.ToDecimal(dblAmount) < Math.Abs(Convert.ToDecimal(Parent.DBAmount)) Then
				AllowCreditAmt = True
			End If
			
		End If
		
AllowCreditAmt_Exit: 
		
		Exit Function
		
AllowCreditAmt_Error: 
		
		gcMisc.MMErrorMsg(Err, TypeName(Me), "AllowCreditAmt")

		Resume AllowCreditAmt_Exit
		
	End Function
	
	
	Private Property SQLTransType() As SQLTransTypeConstants
		Get
			SQLTransType = menumSQLTransType
		End Get
		Set(ByVal Value As SQLTransTypeConstants)
			Select Case Value
				
				Case SQLTransTypeConstants.mmSQLTransTypeInsert, SQLTransTypeConstants.mmSQLTransTypeUpdate
					menumSQLTransType = Value
					If Value = SQLTransTypeConstants.mmSQLTransTypeInsert Then
						SQL.Trans = "INSERT"
					Else
						SQL.Trans = "UPDATE"
					End If
					
				Case Else
					Err.Raise(380)
			End Select
		End Set
	End Property
	
	
	Public Function Process(Optional ByVal bExecuteSQL As Boolean = True) As Boolean
		
		Dim oProperty As MITAREXProperty
		Dim sSQLRef As String
		Dim sSQLVal As String
		Dim sSQLUpd As String
		Dim objES() As MITAREXTransTSType
		Dim iDrvrRv As ReturnCodeConstants
		Dim iCtr As Short
		Dim lNoOldes As Integer
		Dim sDBEncrypted As String
		Dim objBlowfish As Blowfish
		
		
		On Error GoTo Process_Error
		
		sSQLRef = Nothing
		sSQLUpd = Nothing
		sSQLVal = Nothing
		objBlowfish = New Blowfish
		
		' Is this data dirty?
		If Not Dirty() Then
			GoTo Process_Exit
		End If
		
		If mbNewETransaction Then
			SQLTransType = SQLTransTypeConstants.mmSQLTransTypeInsert
		End If
		
		iCtr = 1
		For	Each oProperty In mcolCompareProperties
			With oProperty
				Select Case .Name
					
					Case "PracticeID", "ID"
						
						If SQLTransType = SQLTransTypeConstants.mmSQLTransTypeInsert Then
							
							sSQLUpd = sSQLUpd & Properties.Item(iCtr).SQLColumn & ", "
							
							Select Case Properties.Item(iCtr).SQLColFormat
								
								Case TransTypeFormat.mmChar
									sSQLVal = sSQLVal & "'" & gcODBC.DBCheckSingleQuotes(.DBValue) & "', "
									
								Case TransTypeFormat.mmNumber, TransTypeFormat.mmCurrency
									sSQLVal = sSQLVal & .DBValue & ", "
									
							End Select
							
						End If
						
					Case "CardNbr", "BankAcctNbr", "RoutingNbr"
						sDBEncrypted = Nothing
						If .DBValue <> vbNullString Then
							sDBEncrypted = objBlowfish.EncryptString(.DBValue.Substring(.DBValue.Length - 4, 4), "")
						End If
						
						If SQLTransType = SQLTransTypeConstants.mmSQLTransTypeInsert Then
							sSQLUpd = sSQLUpd & Properties.Item(iCtr).SQLColumn & ", "
							
							If Len(sDBEncrypted) = 0 Or StrComp(sDBEncrypted, "NULL") = 0 Then
								sSQLVal = sSQLVal & "NULL" & ", "
							Else
								
								Select Case Properties.Item(iCtr).SQLColFormat
									
									Case TransTypeFormat.mmChar
										sSQLVal = sSQLVal & "'" & gcODBC.DBCheckSingleQuotes(sDBEncrypted) & "', "
									Case TransTypeFormat.mmNumber, TransTypeFormat.mmCurrency
										sSQLVal = sSQLVal & .DBValue & ", "
								End Select
							End If
						End If
						
						
					Case "TrackData"
						If SQLTransType = SQLTransTypeConstants.mmSQLTransTypeInsert Then
							If Not .DBValue = vbNullString Then
								.DBValue = vbNullString
							End If
						End If
						
					Case "ExpMonth", "ExpYear"
						If SQLTransType = SQLTransTypeConstants.mmSQLTransTypeInsert Then
							sSQLUpd = sSQLUpd & Properties.Item(iCtr).SQLColumn & ", "
							.DBValue = "01"
							Select Case Properties.Item(iCtr).SQLColFormat
								
								Case TransTypeFormat.mmChar
									sSQLVal = sSQLVal & "'" & gcODBC.DBCheckSingleQuotes(.DBValue) & "', "
									
								Case TransTypeFormat.mmNumber, TransTypeFormat.mmCurrency
									sSQLVal = sSQLVal & .DBValue & ", "
									
							End Select
						End If
						  
					Case Else
						If SQLTransType = SQLTransTypeConstants.mmSQLTransTypeInsert Then
							
							sSQLUpd = sSQLUpd & Properties.Item(iCtr).SQLColumn & ", "
							
							If Len(.DBValue) = 0 Or StrComp(.DBValue, "NULL") = 0 Then
								sSQLVal = sSQLVal & "NULL" & ", "
							Else
								
								Select Case Properties.Item(iCtr).SQLColFormat
									
									Case TransTypeFormat.mmChar, TransTypeFormat.mmTimeNoSeconds
										sSQLVal = sSQLVal & "'" & gcODBC.DBCheckSingleQuotes(.DBValue) & "', "
									Case TransTypeFormat.mmNumber, TransTypeFormat.mmCurrency
										sSQLVal = sSQLVal & .DBValue & ", "
									Case TransTypeFormat.mmBoolean
										sSQLVal = sSQLVal & "'" & IIf(.DBValue = "True", "Y", "N") & "', "
									Case TransTypeFormat.mmDate
										
										If .DBValue = "12:00:00 AM" Then
											sSQLVal = sSQLVal & "NULL, "
										Else
											sSQLVal = sSQLVal & "'" & Format(.DBValue, "yyyymmdd") & "', "
										End If
									Case TransTypeFormat.mmdblDate
										sSQLVal = sSQLVal & gcODBC.GetDBConvert("'" & VB6.Format(.DBValue, "yyyymmdd") & "'", "timestamp", "YYYY-MM-DD HH24:MI:SS FF3") & ", "
								End Select
							End If
						ElseIf SQLTransType = SQLTransTypeConstants.mmSQLTransTypeUpdate Then
							
							
							If Dirty(.Name) Then
								
								' this is the value we want to flag to write to the db
								If Len(.DBValue) = 0 Then
									sSQLRef = sSQLRef & Properties.Item(iCtr).SQLColumn & " = NULL, "
								Else
									
									Select Case Properties.Item(iCtr).SQLColFormat
										
										Case TransTypeFormat.mmChar, TransTypeFormat.mmTimeNoSeconds
											
											sSQLRef = sSQLRef & Properties.Item(iCtr).SQLColumn & " = " & "'" & gcODBC.DBCheckSingleQuotes(.DBValue) & "', "
											
										Case TransTypeFormat.mmNumber, TransTypeFormat.mmCurrency
											
											sSQLRef = sSQLRef & Properties.Item(iCtr).SQLColumn & " = " & .DBValue & ", "
											
										Case TransTypeFormat.mmBoolean
											
											sSQLRef = sSQLRef & Properties.Item(iCtr).SQLColumn & " = " & "'" & IIf(.DBValue = "True", "Y", "N") & "', "
											
										Case TransTypeFormat.mmDate
											
											If CDate(.DBValue) = mmEmptyDate Then
												
												sSQLRef = sSQLRef & Properties.Item(iCtr).SQLColumn & " = NULL, "
												
											Else
												
												sSQLRef = sSQLRef & Properties.Item(iCtr).SQLColumn & " = " & "'" & Format(.DBValue, "yyyymmdd") & "', "
												
											End If
											
										Case TransTypeFormat.mmdblDate
											sSQLRef = sSQLRef & Properties.Item(iCtr).SQLColumn & " = " & gcODBC.GetDBConvert("'" & VB6.Format(.DBValue, "yyyymmdd") & "'", "timestamp", "YYYY-MM-DD HH24:MI:SS FF3") & ", "
									End Select
								End If
							End If
						End If
				End Select
				
			End With
			
			iCtr = iCtr + 1
		Next oProperty
		
		If IntegrityCheck() Then
			If Dirty() Then
				' UPDATING OR INSERTING a transaction
				
				' Get the next subscript
				On Error Resume Next
				lNoOldes = UBound(mobjTransTS) 'handles empty array error

				On Error GoTo Process_Error
				
				ReDim Preserve mobjTransTS(lNoOldes + 1)
				
				
				mobjTransTS(UBound(mobjTransTS)) = New MITAREXTransTSType
				
				If SQLTransType = SQLTransTypeConstants.mmSQLTransTypeInsert Then
					If Len(sSQLUpd) = 0 Or Len(sSQLVal) = 0 Then
						If gcMisc.SilentMode Then
							Err.Raise(30124, TypeName(Me) & ".Process", Nothing, Nothing, Nothing)
						Else
							gcMisc.MMErrorMsg(Err, TypeName(Me), "Process")
						End If

						GoTo Process_Exit
					End If
					sSQLUpd = Left(sSQLUpd, Len(sSQLUpd) - 2)
					sSQLVal = Left(sSQLVal, Len(sSQLVal) - 2)
					
					mobjTransTS(UBound(mobjTransTS)).Sql = "insert into etransactions "
					
					mobjTransTS(UBound(mobjTransTS)).Sql = _
						mobjTransTS(UBound(mobjTransTS)).Sql & "(" & sSQLUpd & ")" & " VALUES (" & sSQLVal & ")"
					
				End If
				
			End If
			
			
			If bExecuteSQL Then
				
				iDrvrRv = ExecuteSQL
				
				
				If iDrvrRv = ReturnCodeConstants.mmReturnCodeSuccess Then
					Process = True
				Else
					Process = False
				End If
				
			Else
				Process = True
				
			End If
		End If
		

Process_Exit: 
		
		' MITAREXTransTSType array
		objES = Nothing
		
		oProperty = Nothing
		
		gcMisc.ReRaiseError()
		
		Exit Function
Process_Error: 
		
		gcMisc.MMErrorMsg(Err, TypeName(Me), "Process")
		Resume Process_Exit
	End Function
	
	
	Public Function Save(Optional ByVal bPrompt As Boolean = True, Optional ByVal bExecSQL As Boolean = False) As ReturnCodeConstants
		
		
		Dim iDrvrRv As ReturnCodeConstants
		Dim sMessage As String
		
		On Error GoTo Save_Error
		
		' is the object instantiated?
		If Parent Is Nothing Then
			
			GoTo Save_Exit
			
		End If
		
		
		If Not Dirty() Then
			
			' Nothing to save
			GoTo Save_Exit
			
		End If
		
		If Not mbNewETransaction And Len(ID) = 0 Then
			If gcMisc.SilentMode Then
				Err.Raise(30113, TypeName(Me) & ".Save", Nothing, Nothing, Nothing)
			Else
				gcMisc.MMErrorMsg(Err, TypeName(Me), "Save")
			End If
			
			GoTo Save_Exit
		End If
		
		iDrvrRv = ValidateData(True)
		
		
		Select Case iDrvrRv
			
			Case ReturnCodeConstants.mmReturnCodeFatal
				GoTo Save_Exit
				
			Case ReturnCodeConstants.mmReturnCodeSuccess
				
				
			Case Else
				sMessage = "The Response Data Received from TransFirst Is Incomplete.  The System Will Proceed and Attempt to Save The Electronic Transaction to The Database, But The Missing Information May Be Critical Data and Therefore Needs to Be Investigated. Please Contact Technical Support and Provide the Following Information." & vbCr & vbCr
				sMessage = sMessage & "TransFirst Nbr(ID): " & TransFirstNbr & vbCr
				sMessage = sMessage & "ETrans ID: " & ID
				gcMisc.ShowMessageBox(sMessage, MsgBoxStyle.Exclamation, "")
		End Select
		
		mobjTransTS = Nothing
		
		If Process(bExecSQL) Then
			iDrvrRv = ReturnCodeConstants.mmReturnCodeSuccess
		Else
			iDrvrRv = ReturnCodeConstants.mmReturnCodeFailure
		End If
		
Save_Exit: 
		
		Save = iDrvrRv
		gcMisc.ReRaiseError()
		
		Exit Function
		
Save_Error: 
		
		gcMisc.MMErrorMsg(Err, TypeName(Me), "Save")
		Resume Save_Exit
		
	End Function
	
	
	Public Property SQL() As MITAREXTransType
		Get
			SQL = mobjSQL
		End Get
		Set(ByVal Value As MITAREXTransType)
			mobjSQL = Value
		End Set
	End Property
	
	
	Public Property AssociatedETransaction() As NGEPMCETransaction
		Get
			AssociatedETransaction = mobjAssociatedETransaction
		End Get
		Set(ByVal Value As NGEPMCETransaction)
			mobjAssociatedETransaction = Value
		End Set
	End Property
	
	Private Sub BuildPropertyCollection(ByVal colProperties As Collection)
		
		
		Dim iCtr As Short
		Dim oProperty As MITAREXProperty
		Dim vCurrVals As Object
		Dim vDBVals As Object
		Dim vDBColumns As Object
		Dim vColFmt As Object
		Dim vSQLColumns As Object
		Dim iUbound As Short
		
		' Clear the collection object and rebuild it
		
		If Not colProperties Is Nothing Then
			
			If colProperties.Count > 0 Then
				vCurrVals = New Object() {ID, TransFirstNbr, PracticeID, TransactionID, CardholderName,
					AcctholderName, CardNbr, ExpMonth, ExpYear, PayMethod,
					Vendor, BankAcctNbr, RoutingNbr, BankAcctType, CheckType,
					Amount, MerchantID, RegKeyID, Address, ZipCode,
					UserID, TrackData, PaymentDesc, SaleTaxAmount, PONumber,
					TaxInd, UserDef1, UserDef2, UserDef3, UserDef4,
					Status, SettledDate, ETPostDate, CVVCode, Message,
					AuthCode, AVSCode, Success, ETProcessDate, ETranType,
					CreditID}
				vDBVals = New Object() {ID, TransFirstNbr, PracticeID, TransactionID, CardholderName,
					AcctholderName, CardNbr, ExpMonth, ExpYear, DBPayMethod,
					DBVendor, BankAcctNbr, RoutingNbr, BankAcctType, CheckType,
					Amount, MerchantID, RegKeyID, Address, ZipCode,
					UserID, TrackData, PaymentDesc, SaleTaxAmount, PONumber,
					TaxInd, UserDef1, UserDef2, UserDef3, UserDef4,
					Status, SettledDate, ETPostDate, CVVCode, Message,
					AuthCode, AVSCode, Success, ETProcessDate, DBETranType,
					CreditID}
				
				For iCtr = LBound(vCurrVals) To UBound(vCurrVals)
					colProperties.Item(iCtr + 1).Value = vCurrVals(iCtr)
					colProperties.Item(iCtr + 1).DBValue = vDBVals(iCtr)
				Next 
				GoTo BuildPropertyCollection_Exit
			End If
			
		End If
		
		vDBColumns = New Object() {"ID", "TransFirstNbr", "PracticeID", "TransactionID", "CardholderName",
			"AcctholderName", "CardNbr", "ExpMonth", "ExpYear", "PayMethod",
			"Vendor", "BankAcctNbr", "RoutingNbr", "BankAcctType", "CheckType",
			"Amount", "MerchantID", "RegKeyID", "Address", "ZipCode",
			"UserID", "TrackData", "PaymentDesc", "SaleTaxAmount", "PONumber",
			"TaxInd", "UserDef1", "UserDef2", "UserDef3", "UserDef4",
			"Status", "SettledDate", "ETPostDate", "CVVCode", "Message",
			"AuthCode", "AVSCode", "Success", "ETProcessDate", "ETranType",
			"CreditID"}
		
		If Not colProperties Is mcolProperties Then
			iUbound = UBound(vDBColumns)
			For iCtr = LBound(vDBColumns) To iUbound
				oProperty = New MITAREXProperty
				oProperty.Name = vDBColumns(iCtr)
				colProperties.Add(oProperty, oProperty.Name)
				oProperty = Nothing
			Next 
		Else
			
			
			' Build special collection which defines SQL related information
			' about each property entity
			
			vSQLColumns = New Object() {"et_trans_id", "transfirst_nbr", "practice_id", "trans_id", "cardholder_name",
				"acctholder_name", "card_nbr", "exp_month", "exp_year", "pay_method",
				"vendor_type", "bank_acct_nbr", "routing_nbr", "bank_acct_type", "check_type",
				"etran_amt", "merchant_id", "regkey_id", "address", "zip_code",
				"et_user_id", "track_data", "pay_desc", "sales_tax_amt", "po_nbr",
				"taxind", "user_def_1", "user_def_2", "user_def_3", "user_def_4",
				"status", "settled_date", "post_date", "cvv_code", "et_message",
				"auth_code", "avs_code", "success", "process_date", "tran_type",
				"credit_id_nbr"}
			
			vColFmt = New Object() {TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar,
				TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar,
				TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar,
				TransTypeFormat.mmCurrency, TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar,
				TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmCurrency, TransTypeFormat.mmChar,
				TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar,
				TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar,
				TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar, TransTypeFormat.mmChar,
				TransTypeFormat.mmChar}
			
			For iCtr = LBound(vDBColumns) To UBound(vDBColumns)
				oProperty = New MITAREXProperty
				With oProperty
					
					.Name = vDBColumns(iCtr)
					.Index = iCtr
					.SQLColumn = vSQLColumns(iCtr)
					.SQLColFormat = CShort(CStr(vColFmt(iCtr)))
					
				End With
				
				colProperties.Add(oProperty, oProperty.Name)
				oProperty = Nothing
				
			Next 
			
		End If
		
BuildPropertyCollection_Exit: 
		
		oProperty = Nothing
		
	End Sub
	
	
	Public Function SQLTS(ByRef aobjTransTS() As MITAREXTransTSType) As Short
		
		Dim iCtr As Short
		Dim lNoOldes As Integer
		
		' copy the transaction level SQL statements to the formal SQL statement array for even TransTS
		
		On Error GoTo SQLTS_Error
		
		' get the exist subscripts
		On Error Resume Next
		lNoOldes = UBound(aobjTransTS) 'handles empty array error

		On Error GoTo SQLTS_Error
		
		For iCtr = 1 To UBound(mobjTransTS)
			
			ReDim Preserve aobjTransTS(lNoOldes + 1)
			
			aobjTransTS(UBound(aobjTransTS)) = New MITAREXTransTSType
			
			aobjTransTS(UBound(aobjTransTS)) = mobjTransTS(iCtr)
			
			lNoOldes = UBound(aobjTransTS)
			
		Next iCtr
		
		SQLTS = UBound(aobjTransTS)
		
SQLTS_Exit: 
		
		Exit Function
		
SQLTS_Error: 
		
		GoTo SQLTS_Exit
		
	End Function
	
	
	Private Function IntegrityCheck() As Boolean
		
		IntegrityCheck = True
		
		gcMisc.ReRaiseError()
		
	End Function
	
	
	Public Sub UndoChanges()
		
		Dim oProperty As MITAREXProperty
		
		On Error GoTo UndoChanges_Error
		
		If Not Dirty() Then
			GoTo UndoChanges_Exit
		End If
		
		For	Each oProperty In Properties
			With oProperty
				
				If Dirty(.Name) Then

					Select Case .Name
						Case "ID"
							ID = .Value
						Case "TransactionID"
							TransactionID = .Value
						Case "PracticeID"
							PracticeID = .Value
						Case "TransFirstNbr"
							TransFirstNbr = .Value
						Case "RefID"
							RefID = .Value
						Case "CardholderName"
							CardholderName = .Value
						Case "AcctholderName"
							AcctholderName = .Value
						Case "CardNbr"
							CardNbr = .Value
						Case "ExpMonth"
							ExpMonth = .Value
						Case "ExpYear"
							ExpYear = .Value
						Case "PayMethod"
							PayMethod = .Value
						Case "Vendor"
							Vendor = .Value
						Case "BankAcctNbr"
							BankAcctNbr = .Value
						Case "RoutingNbr"
							RoutingNbr = .Value
						Case "BankAcctType"
							BankAcctType = .Value
						Case "CheckType"
							CheckType = .Value
						Case "Amount"
							Amount = .Value
						Case "MerchantID"
							MerchantID = .Value
						Case "RegKeyID"
							RegKeyID = .Value
						Case "Address"
							Address = .Value
						Case "ZipCode"
							ZipCode = .Value
						Case "UserID"
							UserID = .Value
						Case "TrackData"
							TrackData = .Value
						Case "PaymentDesc"
							PaymentDesc = .Value
						Case "SaleTaxAmount"
							SaleTaxAmount = .Value
						Case "PONumber"
							PONumber = .Value
						Case "TaxInd"
							TaxInd = .Value
						Case "UserDef1"
							UserDef1 = .Value
						Case "UserDef2"
							UserDef2 = .Value
						Case "UserDef3"
							UserDef3 = .Value
						Case "UserDef4"
							UserDef4 = .Value
						Case "Status"
							Status = .Value
						Case "SettledDate"
							SettledDate = .Value
						Case "ETPostDate"
							ETPostDate = .Value
						Case "CVVCode"
							CVVCode = .Value
						Case "Message"
							Message = .Value
						Case "AuthCode"
							AuthCode = .Value
						Case "AVSCode"
							AVSCode = .Value
						Case "Success"
							Success = .Value
						Case "ETProcessDate"
							ETProcessDate = .Value
						Case "ETranType"
							ETranType = .Value
						Case "CreditID"
							CreditID = .Value
					End Select
				End If
			End With
		Next oProperty
		
UndoChanges_Exit: 
		
		oProperty = Nothing
		
		gcMisc.ReRaiseError()
		Exit Sub
		
UndoChanges_Error: 
		
		gcMisc.MMErrorMsg(Err, TypeName(Me), "UndoChanges")
		Resume UndoChanges_Exit
		
	End Sub
	
	
	Public Function ExecuteSQL() As ReturnCodeConstants
		
		' Executes the transaction-level SQL statements stored
		' in the ID_TransType for the ID object.  If anything
		' goes wrong, return error code
		
		Dim aobjTransTS() As MITAREXTransTSType
		Dim iCtr As Integer
		Dim sSQLTest As String
		Dim iDrvrRv As ReturnCodeConstants
		Dim iRv As Short
		
		
		
		On Error GoTo ExecuteSQL_Error
		
		sSQLTest = String.Empty
		aobjTransTS = Nothing ' transaction SQL array
		
		iDrvrRv = ReturnCodeConstants.mmReturnCodeFailure
		
		
		' copy the transaction-level sql statements to the formal SQL statement array
		SQLTS(aobjTransTS)
		
		' some SQL drivers allow for only one statement at a time, so iterate through the array and execute each
		' statement individually
		
		For iCtr = 1 To UBound(aobjTransTS)
			
			sSQLTest = UCase(Left(aobjTransTS(iCtr).Sql, 6))
			
			If sSQLTest = "INSERT" Then
				aobjTransTS(iCtr).Signature = -2
			End If
			
		Next iCtr
		
		' Execute the array
		iRv = gcMisc.Process(gcODBC.DBExecManyTS(aobjTransTS, False, False))
		If iRv = -1 Then
			iDrvrRv = ReturnCodeConstants.mmReturnCodeSuccess
			
			ResetSavedETrans(Me)
			
		Else
			gcMisc.ShowMessageBox("Error updating electronic transactions.  Transactions not saved.", MsgBoxStyle.Exclamation, "")
		End If
		
		' Required as the transaction array is dimensioned
		' early on in the code
		mobjTransTS = Nothing
		
ExecuteSQL_Exit: 
		
		ClearSQLTS()
		
		' the 2 SQL arrays can be rather large, so reset them
		aobjTransTS = Nothing
		
		gcMisc.ReRaiseError()

		ExecuteSQL = iDrvrRv
		
		Exit Function
		
ExecuteSQL_Error: 
		
		gcMisc.MMErrorMsg(Err, TypeName(Me), "ExecuteSQL")
		
		Resume ExecuteSQL_Exit
		
	End Function
	
	
	Private Sub ResetSavedETrans(ByVal objETrans As NGEPMCETransaction)
		
		If objETrans Is Nothing Then Exit Sub
		
		With objETrans
			If .NewETransaction Then
				.NewETransaction = False
			End If
			.SetCheckPoint(Nothing, "", True)
			
			.ClearSQLTS()

			
		End With
	End Sub
	
	
	Public Sub Copy(ByVal Source As NGEPMCETransaction, ByVal Target As NGEPMCETransaction)
		
		On Error GoTo Copy_Error
		
		If Source Is Nothing Or Target Is Nothing Then Exit Sub
		
		With Target
			' NOTE: does not copy object references
			' Therefore, this method cannot be used to create a new Transaction
			' with properly populated object references, hence the
			' problem with the Adjustment History collection
			
			.TransFirstNbr = Source.TransFirstNbr
			.PracticeID = Source.PracticeID
			.TransactionID = Source.TransactionID
			.CardholderName = Source.CardholderName
			.CardNbr = Source.CardNbr
			.ExpMonth = Source.ExpMonth
			.ExpYear = Source.ExpYear
			.PayMethod = Source.PayMethod
			.Vendor = Source.Vendor
			.BankAcctNbr = Source.BankAcctNbr
			.RoutingNbr = Source.RoutingNbr
			.BankAcctType = Source.BankAcctType
			.CheckType = Source.CheckType
			.Amount = Source.Amount
			.MerchantID = Source.MerchantID
			.RegKeyID = Source.RegKeyID
			.Address = Source.Address
			.ZipCode = Source.ZipCode
			.UserID = Source.UserID
			.TrackData = Source.TrackData
			.PaymentDesc = Source.PaymentDesc
			.SaleTaxAmount = Source.SaleTaxAmount
			.PONumber = Source.PONumber
			.TaxInd = Source.TaxInd
			.UserDef1 = Source.UserDef1
			.UserDef2 = Source.UserDef2
			.UserDef3 = Source.UserDef3
			.UserDef4 = Source.UserDef4
			.InitCredAmt = Source.InitCredAmt
			.SumCredVoid = Source.SumCredVoid
			
		End With
		
Copy_Exit: 
		
		gcMisc.ReRaiseError()
		Exit Sub
		
Copy_Error: 
		
		If Err.Number = 380 Then
			Resume Next ' Error setting SQLTransType
		End If
		gcMisc.MMErrorMsg(Err, TypeName(Me), "Copy")
		
		Resume Copy_Exit
		
	End Sub
	
	Public Sub ClearSQLTS()
		
		On Error GoTo ClearSQLTS_Error
		
		mobjTransTS = Nothing

		
ClearSQLTS_Exit: 
		
		Exit Sub
		
ClearSQLTS_Error: 
		
		GoTo ClearSQLTS_Exit
		
	End Sub
	
	
	Public Sub SetCheckPoint(Optional ByVal colPropertyValues As Collection = Nothing, Optional ByVal sDataName As String = "", Optional ByVal bForceTimeStamp As Boolean = False)
		' rebuilds the property collection to incorporate the current values set by the user
		
		If IsNothing(colPropertyValues) Or colPropertyValues Is Nothing Then
			BuildPropertyCollection(mcolProperties)
		Else
			BuildPropertyCollection(colPropertyValues)
		End If
		
	End Sub
	
	
	Public Function ValidateData(Optional ByVal bValidateResponse As Boolean = False) As ReturnCodeConstants
		' Returns True if all required elements are legally set, i.e. critical properties
		' are populated and contain a valid value
		
		Dim lErrCode As Integer
		
		On Error GoTo ValidateData_Error
		
		lErrCode = 0
		ValidateData = ReturnCodeConstants.mmReturnCodeFailure
		

		If MerchantID = vbNullString Then
			lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoMerchantID
		End If
		
		If RegKeyID = vbNullString Then
			lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoRegKey
		End If
		
		' validate data based on pay method (credit, debit, e-check)
		Select Case PayMethod
			Case PayMethods.mmCreditCard, PayMethods.mmDebitCard
				
				Select Case ETranType
					Case ETranTypes.mmETranTypeSale
						If Amount = vbNullString Then
							lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoAmount
						End If
						' card nbr
						If CardNbr = vbNullString Then
							lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoCardNbr
						End If
						'cardholder name
						If CardholderName = vbNullString Then
							lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoCardholderName
						End If
						If ExpMonth = vbNullString Then
							lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoExpMonth
						End If
						
						If ExpYear = vbNullString Then
							lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoExpYear
							
						End If
						
						'transact NO is mandatory
						If TransactionID = vbNullString Then
							lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoTransID
						End If
						
						If bValidateResponse Then
							'authcode
							If AuthCode = vbNullString Then
								lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoAuthCode
							End If
							
						End If
						
					Case ETranTypes.mmEtranTypeCredit
						If Amount = vbNullString Then
							lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoAmount
						End If
						'id
						If ID = vbNullString Then
							lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoID
						End If
						If bValidateResponse Then
							'CreditSaleID
							If CreditID = vbNullString Then
								lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoCrSaleID
							End If
						End If
						
					Case ETranTypes.mmETranTypeVoid
						
						If ID = vbNullString Then
							lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoID
						End If
						
						If bValidateResponse Then
							If AuthCode = vbNullString Then
								lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoAuthCode
							End If
						End If
						
				End Select
				
				' extra validation if validating a transaction response
				If bValidateResponse Then
					'transactFirst NO
					If TransFirstNbr = vbNullString Then
						lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoTransFirstNbr
					End If
					' settle date
					If SettledDate = vbNullString Then
						lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoSettledDate
					End If
					'status
					If Status = vbNullString Then
						lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoStatus
					End If
					
					'post date
					If ETPostDate = vbNullString Then
						lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoPostDate
					End If
					'id
					If ID = vbNullString Then
						lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoID
					End If
					
				End If
				
			Case PayMethods.mmETCheck
				
				Select Case ETranType
					
					Case ETranTypes.mmETranTypeSale
						
						'transact NO is mandatory
						If TransactionID = vbNullString Then
							lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoTransID
						End If
						
						
						If Amount = vbNullString Then
							lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoAmount
						End If
						
						' routing nbr
						If RoutingNbr = vbNullString Then
							lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoRoutingNbr
						End If
						' card nbr
						If BankAcctNbr = vbNullString Then
							lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoBnkAcctNbr
						End If
						
						'acct type
						If BankAcctType = vbNullString Then
							lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoBnkAcctType
						End If
						
						'cardholder name
						If AcctholderName = vbNullString Then
							lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoCardholderName
						End If
						
						'checktype
						If CheckType = vbNullString Then
							lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoCheckType
						End If
						
						' if the response is being validated and data already exists, relax
						' some of the criteria
						If bValidateResponse Then
							'success
							If Success = vbNullString Then
								lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoSuccess
							End If
							
							'transact first
							If TransFirstNbr = vbNullString Then
								lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoTransFirstNbr
							End If
							'id
							If ID = vbNullString Then
								lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoID
							End If
							'Post Date
							If ETPostDate = vbNullString Then
								lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoPostDate
							End If
							' auth code
							If AuthCode = vbNullString Then
								lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoAuthCode
							End If
							' If Approve
							If Status = vbNullString Then
								lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoStatus
							End If
							' If Approved
							If Amount = vbNullString Then
								lErrCode = lErrCode Or TransactionValidationErrorConstants.mmNoAmount
							End If
							
						End If
						
				End Select
				
		End Select
		
		
		If lErrCode Then
			
			RaiseEvent ValidationError(lErrCode)
			ValidateData = ReturnCodeConstants.mmReturnCodeFailure
			
		Else
			
			ValidateData = ReturnCodeConstants.mmReturnCodeSuccess
			
		End If
		
ValidateData_Exit: 
		
		
		gcMisc.ReRaiseError()
		
		Exit Function
		
ValidateData_Error: 
		
		gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateData")
		ValidateData = 0
		Resume ValidateData_Exit
		
	End Function
	
End Class
