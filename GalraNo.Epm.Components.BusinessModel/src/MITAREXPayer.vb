Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc

Public Class MITAREXPayer
	
	Private msPayerName As String 'Copy of PatientPayer.PAYER_NAME
	
	Private msID As String 'Copy of PatientPayer.PAYER_ID
	
	
	Private mbCrossOver As Boolean 'Copy of the PatientPayer.CROSSOVER_IND
	Private msClaimType As String 'an Ins.f_claim_type.Code
	
	Private miCOB As Short 'Copy of PatientPayer.COB
	Private msInsuredHIN As String 'Copy of PatientPayer.SUBSCRIBER_ID
	Private msInsuredName As String 'In the form of Lname
	Private msPracticeID As String
	Private msTimeStamp As String 'Copy of the PatientPayer.ROW_UPDATE_TIMESTAMP
	Private msPolicyNumber As String
	Private mbActiveInd As Boolean 'Copy of       PatientPayer.ACTIVE_IND
	Private msEffDate As String 'Copy PatientPayer.EFF_DTM
	Private msExpDate As String 'Copy PatientPayer.EXP_DTM
	Private miIndex As Short
	
	'stores the network payer id, even if different than payer id
	Private msNetworkPayerID As String
	Private mbDentalPayer As Boolean
	
	Private mbAltReqBothPayments As Boolean
	Private msAltDefAdjTran As String
	Private msAltDefPayTran As String
	Private msAltPayerName As String
	Private msAltDefReasonCode As String
	
	'To hold whether payer exist when engine right after apply claim
	
	Private mbAltPayerExist As Boolean
	Private mbIsPayerWithAnySimAlert As Boolean
	
	Private mbPostedTransactionExist As Boolean
	Private mbBillWithPriorInd As Boolean
	Private mbAssignBenefitsCode As Boolean
	
	Private mcolProperties As Collection 'holds MITAREXProperty Class
	Private mcolCompareProperties As Collection 'holds MITAREXProperty Class
	
	Private mbDestroy As Boolean
	Private mbNewPayer As Boolean
	Private mbAltCPTCandidate As Boolean
	'holds the encounter info that the propety is part of
	Private mobjParent As MITAREXEncounter
	
	
	Public Property AssignBenefitsCode() As Boolean
		Get
			AssignBenefitsCode = mbAssignBenefitsCode
		End Get
		Set(ByVal Value As Boolean)
			mbAssignBenefitsCode = Value
		End Set
	End Property
	
	Public Property BillWithPriorInd() As Boolean
		Get
			BillWithPriorInd = mbBillWithPriorInd
		End Get
		Set(ByVal Value As Boolean)
			mbBillWithPriorInd = Value
		End Set
	End Property
	
	Public Property PostedTransactionExist() As Boolean
		Get
			PostedTransactionExist = mbPostedTransactionExist
		End Get
		Set(ByVal Value As Boolean)
			mbPostedTransactionExist = Value
		End Set
	End Property
	
	Public Property IsPayerWithAnySimAlert() As Boolean
		Get
			IsPayerWithAnySimAlert = mbIsPayerWithAnySimAlert
		End Get
		Set(ByVal Value As Boolean)
			mbIsPayerWithAnySimAlert = Value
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
	
	Public ReadOnly Property Properties() As Collection
		Get
			Properties = mcolProperties
		End Get
	End Property
	
	Public Property COB() As Short
		Get
			COB = miCOB
		End Get
		Set(ByVal Value As Short)
			
			On Error GoTo ErrorHandler
			
			Dim sMessage As String
			' Zero and negative values are rejected and miCOB keeps its previous value. In silent
			' mode the raise jumps to ErrorHandler, which logs and returns through SubExit.
			' Otherwise only a message box is shown.
			If Value < 1 Then
				sMessage = "Caller has passed as invalid COB of " & Trim(CStr(Value)) & ".  COB must be > 1"
				gsErrorMessage = gsErrorMessage & vbNewLine & sMessage
				If gcMisc.SilentMode Then
					Err.Raise(30091, TypeName(Me), ".COB")
				Else
					Call gcMisc.ShowMessageBox(sMessage, MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "")
				End If
			Else
				miCOB = Value
			End If
SubExit: 
			' Reached on every exit path, including after a valid assignment.
			gcMisc.ReRaiseError()
			
			Exit Property
			
ErrorHandler: 
			gcMisc.MMErrorMsg(Err, TypeName(Me), "COB")
			gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".cob"
			GoTo SubExit
		End Set
	End Property
	
	Public Property Id() As String
		Get
			Id = msID
		End Get
		Set(ByVal Value As String)
			msID = Value
		End Set
	End Property
	
	Public Property NetworkPayerID() As String
		Get
			NetworkPayerID = msNetworkPayerID
		End Get
		Set(ByVal Value As String)
			msNetworkPayerID = Value
		End Set
	End Property
	
	Public Property ClaimType() As String
		Get
			ClaimType = msClaimType
		End Get
		Set(ByVal Value As String)
			msClaimType = Value
		End Set
	End Property
	
	Public Property CrossOver() As Boolean
		Get
			CrossOver = mbCrossOver
		End Get
		Set(ByVal Value As Boolean)
			mbCrossOver = Value
		End Set
	End Property
	
	Public Property InsuredHIN() As String
		Get
			InsuredHIN = msInsuredHIN
		End Get
		Set(ByVal Value As String)
			msInsuredHIN = Value
		End Set
	End Property
	
	Public Property InsuredName() As String
		Get
			InsuredName = msInsuredName
		End Get
		Set(ByVal Value As String)
			msInsuredName = Value
		End Set
	End Property
	
	Public Property PayerName() As String
		Get
			PayerName = msPayerName
		End Get
		Set(ByVal Value As String)
			' The value is trimmed on the way in, so names differing only in surrounding spaces do
			' not make Dirty report a change.
			msPayerName = Trim(Value)
		End Set
	End Property
	
	Public Property AltCPTCandidate() As Boolean
		Get
			Return mbAltCPTCandidate
		End Get
		Set(ByVal value As Boolean)
			mbAltCPTCandidate = value
		End Set
	End Property
	
	Public Property NewPayer() As Boolean
		Get
			NewPayer = mbNewPayer
		End Get
		Set(ByVal Value As Boolean)
			mbNewPayer = Value
		End Set
	End Property
	
	Public Property PolicyNumber() As String
		Get
			PolicyNumber = msPolicyNumber
		End Get
		Set(ByVal Value As String)
			msPolicyNumber = Value
		End Set
	End Property
	
	Public Property PracticeID() As String
		Get
			PracticeID = msPracticeID
		End Get
		Set(ByVal Value As String)
			msPracticeID = Value
		End Set
	End Property
	
	Public Property TimeStamp() As String
		Get
			TimeStamp = msTimeStamp
		End Get
		Set(ByVal Value As String)
			msTimeStamp = Value
		End Set
	End Property
	
	Public Property Parent() As Object
		Get
			Parent = mobjParent
		End Get
		Set(ByVal Value As Object)
			' With Option Strict Off, assigning anything that is not an MITAREXEncounter fails at
			' run time, because the field is typed MITAREXEncounter.
			mobjParent = Value
		End Set
	End Property
	
	Public Property ActiveIndicator() As Boolean
		Get
			ActiveIndicator = mbActiveInd
		End Get
		Set(ByVal Value As Boolean)
			mbActiveInd = Value
		End Set
	End Property
	
	Public Property DentalPayer() As Boolean
		Get
			DentalPayer = mbDentalPayer
		End Get
		Set(ByVal Value As Boolean)
			mbDentalPayer = Value
		End Set
	End Property
	
	Public Property EffectiveDate() As String
		Get
			EffectiveDate = msEffDate
		End Get
		Set(ByVal Value As String)
			msEffDate = Value
		End Set
	End Property
	
	Public Property ExpirationDate() As String
		Get
			ExpirationDate = msExpDate
		End Get
		Set(ByVal Value As String)
			' Nothing is ignored, so the previous expiry date is kept. An empty string is stored
			' and clears the expiry.
			If Not Value Is Nothing Then
				msExpDate = Value
			End If
		End Set
	End Property
	
	Public Property AltReqBothPayments() As Boolean
		Get
			AltReqBothPayments = mbAltReqBothPayments
		End Get
		Set(ByVal Value As Boolean)
			mbAltReqBothPayments = Value
		End Set
	End Property
	
	Public Property AltDefPayTran() As String
		Get
			AltDefPayTran = msAltDefPayTran
		End Get
		Set(ByVal Value As String)
			msAltDefPayTran = Value
		End Set
	End Property
	
	Public Property AltDefAdjTran() As String
		Get
			AltDefAdjTran = msAltDefAdjTran
		End Get
		Set(ByVal Value As String)
			msAltDefAdjTran = Value
		End Set
	End Property
	
	Public Property AltPayerName() As String
		Get
			AltPayerName = msAltPayerName
		End Get
		Set(ByVal Value As String)
			msAltPayerName = Value
		End Set
	End Property
	
	Public Property AltPayerExist() As Boolean
		Get
			AltPayerExist = mbAltPayerExist
		End Get
		Set(ByVal Value As Boolean)
			mbAltPayerExist = Value
		End Set
	End Property
	
	Public Property AltDefReasonCode() As String
		Get
			AltDefReasonCode = msAltDefReasonCode
		End Get
		Set(ByVal Value As String)
			msAltDefReasonCode = Value
		End Set
	End Property
	
	Private Sub InitializeProperties()
		
		'Is this payer new for a web service transaction
		NewPayer = True
		AltCPTCandidate = False
		IsPayerWithAnySimAlert = False
		PostedTransactionExist = False
	End Sub
	
	Public Sub Clear()
		
		' Destroy drops the parent. The new collections created below discard the old baseline, so
		' SetCheckPoint must run again before Dirty is meaningful.
		Call Destroy()
		Call InitializeProperties()
		Call InstantiateObjects()
		
		' This is reset last, because Destroy sets it to True.
		mbDestroy = False
		
	End Sub
	
	'completely destroys an object clearing all variables and properties
	'must occur before object can be used after a Terminate event
	Public Sub Destroy()
		
		mobjParent = Nothing
		
		mbDestroy = True
	End Sub
	
	'creates all child class and collection objects
	Private Sub InstantiateObjects()
		
		mcolProperties = New Collection
		mcolCompareProperties = New Collection
	End Sub
	
	
	' ** called to populate mcolProperty collection with all of the
	' **   properties for an object.
	Private Sub BuildPropertyCollection(ByVal colProperties As Collection)
		
		Dim objProperty As MITAREXProperty
		Dim i As Short
		Dim sTempValue As String
		Dim sName As String
		Dim sPracticeID As String
		'UPGRADE_WARNING: Lower bound of array vFields was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-D3F8-475D-AF78-4DC5D766D37D"'
		Dim vFields As Object
		'UPGRADE_WARNING: Lower bound of array vFieldsDB was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-D3F8-475D-AF78-4DC5D766D37D"'
		Dim vFieldsDB As Object
		'UPGRADE_WARNING: Lower bound of array vColumns was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-D3F8-475D-AF78-4DC5D766D37D"'
		Dim vColumns As Object
		'UPGRADE_WARNING: Lower bound of array vFormat was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-D3F8-475D-AF78-4DC5D766D37D"'
		Dim vFormat As Object
		
		If Not colProperties Is Nothing AndAlso colProperties.Count > 0 Then
			
			If Not Parent Is Nothing Then
				sTempValue = Parent.EncounterID
				sName = Parent.DBSourceKeyType
				If Not Parent.Parent Is Nothing Then
					If TypeOf Parent.Parent Is MITAREXPatient Then
						sPracticeID = Parent.Parent.PersonID
					End If
				End If
			End If
			' These arrays and vColumns, vFields and vFormat below must list the same seven fields
			' in the same order. Entries are matched by position (i + 1), not by name.
			vFields = New Object() {Me.COB, Me.InsuredHIN, Me.PolicyNumber, Me.PayerName, Me.Id, Me.CrossOver, Me.NetworkPayerID}
			' DBValue is loaded from the same current values as Value.
			vFieldsDB = New Object() {Me.COB, Me.InsuredHIN, Me.PolicyNumber, Me.PayerName, Me.Id, Me.CrossOver, Me.NetworkPayerID}
			For i = LBound(vFields) To UBound(vFields)
				'UPGRADE_WARNING: Couldn't resolve default property of object colProperties().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				colProperties.Item(i + 1).Value = vFields(i)
				'UPGRADE_WARNING: Couldn't resolve default property of object colProperties().DBValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				colProperties.Item(i + 1).DBValue = vFieldsDB(i)
			Next i
		Else
			' ** If this is the first time this function has been called, this collection
			' ** should be empty.  Add an MITAREXProperty object to hold each property.
			vColumns = New Object() {"COB", "InsuredHIN", "PolicyNumber", "PayerName", "ID", "CrossOver", "NetworkPayerID"}
			' Only the base collection carries SQL column metadata. The compare collection only
			' needs names and values.
			If Not colProperties Is mcolProperties Then
				For i = LBound(vColumns) To UBound(vColumns)
					objProperty = New MITAREXProperty
					objProperty.Name = vColumns(i)
					colProperties.Add(objProperty, objProperty.Name)
					objProperty = Nothing
				Next i
			Else
				
				vFields = New Object() {"cob", "insured_person_id", "policy_nbr", "payer_name", "payer_id", "crossover_ind", "person_payer_id"}
				
				vFormat = New Object() {TransTypeFormat.SQLNumeric, TransTypeFormat.SQLChar, TransTypeFormat.SQLChar, TransTypeFormat.SQLChar, TransTypeFormat.SQLChar, TransTypeFormat.SQLTinyint, TransTypeFormat.SQLChar}
				
				For i = LBound(vColumns) To UBound(vColumns)
					objProperty = New MITAREXProperty
					
					With objProperty
						
						.Name = vColumns(i)
						' Index is zero-based here, while the collection itself is one-based.
						.Index = i
						
						.SQLColumn = vFields(i)
						
						' The enum value goes through a string to become a Short.
						.SQLColFormat = CShort(CStr(vFormat(i)))
						
					End With 'objProperty
					
					colProperties.Add(objProperty, objProperty.Name)
					
					objProperty = Nothing
				Next i
			End If
		End If
		
		'UPGRADE_NOTE: Object objProperty may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		objProperty = Nothing
		
		
	End Sub
	
	' ** Procedure    : Dirty
	' ** Purpose      : Determines if any properties have changed.
	' ** Arguments    : sProperty - optional parameter
	' ** Returns      : False = No changes. True = Something has been changed.
	Public Function Dirty(Optional ByVal sProperty As String = "") As Boolean
		
		Dim i As Short
		Dim bValue As Boolean
		
		' ** Concept is similar to recordset buffer.  Build a collection with each of
		' ** parameters mapped to a column on the table.  When a change is needed,
		' ** simply set the value of the object.  Then when ready to "flush" changes
		' ** to database call the ToSQL method - which will return an UPDATE T-SQL which
		' ** sets the database column equal to the value of the parameter.
		
		BuildPropertyCollection(mcolCompareProperties)
		
		' Only the seven tracked fields are compared. Changes to dates, the active flag or the
		' alternate-payer settings never make Dirty return True.
		If Len(sProperty) = 0 Then 'Assuming that property is not passed in
			
			bValue = False 'Set to False
			
			' A count mismatch means the two collections were built differently. In silent mode
			' error 30022 is raised. Otherwise the error is shown and False is returned.
			If mcolCompareProperties.Count <> mcolProperties.Count Then
				If gcMisc.SilentMode Then
					Err.Raise(30022, TypeName(Me), ".Dirty")
				Else
					gcMisc.MMErrorMsg(Err, TypeName(Me), "Dirty")
				End If
				gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".dirty"
			Else
				' ** If any of the NEW values are different from the values in the
				' ** mcolProperties collection, set bValue as true.
				For i = 1 To mcolProperties.Count
					'UPGRADE_WARNING: Couldn't resolve default property of object mcolCompareProperties().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					'UPGRADE_WARNING: Couldn't resolve default property of object mcolProperties().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					If mcolCompareProperties.Item(i).Value <> mcolProperties.Item(i).Value Then
						bValue = True
						Exit For
					End If
				Next i 'each property in collection
			End If 'property collection count match
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object mcolProperties().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Couldn't resolve default property of object mcolCompareProperties(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If mcolCompareProperties.Item(sProperty).Value <> mcolProperties.Item(sProperty).Value Then bValue = True
		End If
		
		Return bValue
	End Function
	
	'calls the BuildPropertyCollection and set each property
	'value to the original or last known good value.  Then
	'the to sql and dirty functions are run against this
	'collection.
	Public Sub SetCheckPoint(Optional ByVal colPropertyValues As Collection = Nothing)
		
		If colPropertyValues Is Nothing Then
			
			'update the collection of base properties with the current values
			BuildPropertyCollection(mcolProperties)
			
			' After the first checkpoint the payer is no longer treated as new.
			If NewPayer Then
				Me.NewPayer = False
			End If
			
		Else
			
			' A caller-supplied collection is filled in instead of the baseline. The baseline and
			' NewPayer are left untouched. An empty collection receives named entries without
			' values.
			BuildPropertyCollection(colPropertyValues)
			
		End If
		
	End Sub
	
	
	'Class load routine
	'UPGRADE_NOTE: Class_Initialize was upgraded to Class_Initialize_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Private Sub Class_Initialize_Renamed()
		
		' Clear leaves both collections empty. The first build below adds the SQL metadata to
		' mcolProperties, and the second adds named entries to the compare collection.
		Call Clear()
		
		'Update the Properties Collection
		Call BuildPropertyCollection(mcolProperties)
		
		'update mcolCompareProperties
		Call BuildPropertyCollection(mcolCompareProperties)
		
	End Sub
	
	Public Sub New()
		MyBase.New()
		' Strings start empty rather than Nothing, so the Len checks and string comparisons
		' elsewhere never see Nothing.
		msPayerName = String.Empty
		msID = String.Empty
		msClaimType = String.Empty
		msInsuredHIN = String.Empty
		msInsuredName = String.Empty
		msPracticeID = String.Empty
		msTimeStamp = String.Empty
		msPolicyNumber = String.Empty
		msEffDate = String.Empty
		msExpDate = String.Empty
		msNetworkPayerID = String.Empty
		msAltDefAdjTran = String.Empty
		msAltDefPayTran = String.Empty
		msAltPayerName = String.Empty
		msAltDefReasonCode = String.Empty
		Class_Initialize_Renamed()
	End Sub
	
	'UPGRADE_NOTE: Class_Terminate was upgraded to Class_Terminate_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Private Sub Class_Terminate_Renamed()
		
		mcolProperties = Nothing
		mcolCompareProperties = Nothing
		
		' Destroy is skipped when it has already run.
		If Not mbDestroy Then
			Call Destroy()
		End If
		
	End Sub
	
	Public Function Active() As Boolean
		'Returns TRUE if   Expire Date = No Expire Date
		
		Dim bTempValue As Boolean
		
		bTempValue = False
		
		' Both conditions must hold. An active flag with a past expiry date, or a future expiry
		' date with the flag off, both return False.
		If mbActiveInd Then
			If Not Expired() Then
				bTempValue = True
			End If
		End If
		
		Active = bTempValue
		
	End Function
	
	Public Function Expired() As Boolean
		'Returns True if Exp Date is less than Today's Date
		
		Dim bTempValue As Boolean
		
		bTempValue = True
		
		' An empty expiry means open-ended coverage and is never expired. New() starts the field
		' as String.Empty and the ExpirationDate setter never stores Nothing, so Len sees a string
		' here.
		If Len(msExpDate) = 0 Then
			
			bTempValue = False
			
		Else
			' Both sides are YYYYMMDD strings, so the comparison is by text. Coverage stays
			' unexpired only while today sorts strictly before the expiry date, so an expiry equal
			' to today's date already counts as expired.
			If gcODBC.DBGetDateTime("YYYYMMDD") < VB6.Format(msExpDate, "YYYYMMDD") Then bTempValue = False
			
		End If
		
		Expired = bTempValue
		
	End Function
End Class
