' Drives an encounter's insurance selection form: it looks up payer contracts and whether the
' rendering provider takes part in them, shows a list of alerts, handles the navigation buttons,
' and copies the chosen payer rows out to callers. Every query reuses the form-level transaction
' `mtTrans`, resetting it with `Init` before filling table, columns and where clause, then reads
' the result through `DBLoadArray`. Result arrays are indexed (column, row), with the first row
' and column at 1. `miNextFlow` is set by `MMProcessMessage` or `cmdFlow` before `cmdOk_Click`
' runs. `masInsArray` must be filled by `LoadSelectedIns` before `GetSelectedIns` can copy it.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Alerts.AlertBox
Imports GalraNo.[Shared].Insurance
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.App
Imports GalraNo.[Shared].CMN

Partial Friend Class frmEncounterPayer
	Inherits System.Windows.Forms.Form

#Region "Local Variables"

#End Region

	''' <summary>
	''' Returns the contract linked to the payer for the current practice, joining practice_payers
	''' to contract_mstr. Both outputs come back blank when no row is found or the first row's
	''' contract id is blank. Only the first row is read, so `asArray(1, 1)` is the contract_id and
	''' `asArray(2, 1)` its description.
	''' </summary>
	Private Sub GetContractID(ByRef sPayerID As String, ByRef sContract As String, ByRef sContractName As String)
		On Error GoTo ProcError
		
		Dim asArray(,) As String = Nothing
		Dim lNumCols As Short
		Dim lNumRows As Integer
		Dim iRtn As Short
		
		With mtTrans
			.Init()
			.Trans = "Select"
			.Table = "practice_payers pp, contract_mstr c"
			.Columns = "c.contract_id, c.description"
			' Single quotes in each value are doubled so the value can sit inside a quoted SQL
			' literal.
			.Where = "Where pp.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and pp.payer_id = '" & Replace(sPayerID, "'", "''") & "' and pp.contract_id = c.contract_id"
		End With
		
		iRtn = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, asArray, lNumCols, lNumRows, Nothing))
		If lNumRows > 0 Then
			' A blank id clears the name as well, so callers need only test `sContract`.
			If Trim(asArray(1, 1)) = vbNullString Then
				sContract = vbNullString
				sContractName = vbNullString
			Else
				sContract = Trim(asArray(1, 1))
				sContractName = Trim(asArray(2, 1))
			End If
		Else
			sContract = vbNullString
			sContractName = vbNullString
		End If
		
		asArray = Nothing
		
Exit Sub

' The ByRef outputs keep whatever they held before the error, so `DisplayAlert` blanks them before
' each call.
ProcError: 
		Err.Source = TypeName(Me) & ".GetContractID"
		gcMisc.MMErrorMsg(Err, TypeName(Me), "GetContractID")
		asArray = Nothing
	End Sub

	''' <summary>
	''' Returns the contract_id from contract_links when the provider is linked to this contract and
	''' payer. An empty string means not participating. If any argument is empty, no query runs and
	''' the result is empty.
	''' </summary>
	Private Function RenderingPhysParticipating(ByRef sContractID As String, ByRef sPayerID As String, ByRef sRenderingID As String) As String
	On Error GoTo ProcError
		
		Dim asArray(,) As String = Nothing
		Dim lNumCols As Short
		Dim lNumRows As Integer
		Dim iRtn As Short
		
		If Len(sContractID) = 0 Or Len(sPayerID) = 0 Or Len(sRenderingID) = 0 Then
			RenderingPhysParticipating = vbNullString
		Else
			With mtTrans
				.Init()
				.Trans = "Select"
				.Table = "contract_links"
				.Columns = "contract_id"
				.Where = "Where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and contract_id = '" & Replace(sContractID, "'", "''") & "' and payer_id = '" & Replace(sPayerID, "'", "''") & "' and provider_id = '" & Replace(sRenderingID, "'", "''") & "'"
			End With
			
			iRtn = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, asArray, lNumCols, lNumRows, Nothing))
			If lNumRows > 0 Then
				If Trim(asArray(1, 1)) = vbNullString Then
					RenderingPhysParticipating = vbNullString
				Else
					RenderingPhysParticipating = Trim(asArray(1, 1))
				End If
			Else
				RenderingPhysParticipating = vbNullString
			End If
		End If
		
		asArray = Nothing
		
	Exit Function
	
' On error the function keeps its default result of Nothing, which `Len` counts as 0, so the
' caller treats it as not participating.
ProcError: 
		Err.Source = TypeName(Me) & ".RenderingPhysParticipating"
		gcMisc.MMErrorMsg(Err, TypeName(Me), "RenderingPhysParticipating")
		asArray = Nothing
	End Function

	''' <summary>
	''' The OK path runs only when `miNextFlow` is above zero once the message has been posted; zero
	''' leaves the form open.
	''' </summary>
	Private Sub cmdArrow_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdArrow.ClickEvent
		
		gcPlaybook.MMPostMessage(QBCalls.WhichButtonPressed, Me, cmdArrow)
		
		If miNextFlow > 0 Then
			cmdOk_Click(cmdOk, New EventArgs())
		End If
		
	End Sub
	
	''' <summary>
	''' Only `SetNextFlow` is acted on; any other message ID is ignored. A Nothing first parameter
	''' leaves `miNextFlow` unchanged.
	''' </summary>
	Public Sub MMProcessMessage(ByRef eMsgID As QBCalls, ByRef objCaller As Object, ParamArray avparms() As Object)
		Select Case eMsgID
			Case QBCalls.SetNextFlow
				If Not IsNothing(avparms(0)) Then
					miNextFlow = CShort(avparms(0))
				End If
		End Select
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		msStatus = CStr(3006)
		
		Me.Close()
		
	End Sub
	
	Private Sub cmdDrill_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDrill.ClickEvent
		
		BuildMenu(cmdDrill)
		
	End Sub
	
	Private Sub cmdFlow_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFlow.ClickEvent
		
		' `And` evaluates both sides, so the practice preference is read even when the form did
		' not come from checkout.
		If mbCalledFromCheckOut And gcODBC.GetPracticePref(PreferenceKeyID.RequireInsVerification, False) Then
			
			' With verification required at checkout, the flow goes on only when item 1 of
			' `cboInsVerified` is selected; any other choice shows the message and the form stays
			' open.
			If cboInsVerified.SelectedIndex = 1 Then
				
				' `miNextFlow` is set before `cmdOk_Click` is called, so the OK handler sees the
				' new value.
				miNextFlow = 99
				cmdOk_Click(cmdOk, New EventArgs())
				
			Else
				
				gcMisc.ShowMessageBox("Insurance must be confirmed before proceeding.", MsgBoxStyle.Information, "")
				
			End If
			
		Else
			
			miNextFlow = 99
			cmdOk_Click(cmdOk, New EventArgs())
			
		End If
		
	End Sub
	
	''' <summary>
	''' Removes every encounter_payer row for this encounter through `mclsEncounterPayers`, then
	''' reloads active insurances and marks the form dirty. It stops at the first failed removal,
	''' leaving earlier removals in place and skipping the reload. With no rows, `bDeleted` stays
	''' True and the reload still runs.
	''' </summary>
	Private Sub cmdLoadLast_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLoadLast.Click
		Dim asArray(,) As String = Nothing
		Dim lRow As Integer
		Dim iRow As Short
		Dim iRtn As Short
		Dim bDeleted As Boolean
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		With mtTrans
			.Init()
			.Trans = "Select"
			.Columns = "payer_id, insured_person_id, person_payer_id"
			.Table = "encounter_payer"
			.Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and enc_id = '" & Replace(msEncounterID, "'", "''") & "'"
		End With
		
		' `miNumCols` and `mlNumRows` are form fields, so this query overwrites their values for
		' any later code that reads them.
		iRtn = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, asArray, miNumCols, mlNumRows, Nothing))
		bDeleted = True
		
		If mlNumRows > 0 Then
			For lRow = 1 To mlNumRows
				With mclsEncounterPayers
					.ContractEditModule = MITAREXBizModel.ContractEditModuleConstants.peOther
					' Columns 1–3 are payer_id, insured_person_id and person_payer_id, in the
					' order of `.Columns` above.
					If Not .RemoveEncounterPayer(msEncounterID, Trim(asArray(1, lRow)), Trim(asArray(2, lRow)), Nothing, Nothing, Nothing, Trim(asArray(3, lRow))) Then
						bDeleted = False
						Exit For
					End If
				End With
			Next lRow
		End If
		
		If bDeleted Then
			SQL(SQLCallTypes.ngLoadActiveInsurances)
			mbDirty = True
		End If
		
		asArray = Nothing
		
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Returns the encounter's rendering_provider_id, or an empty string when no row is found.
	''' Without a handler of its own, an error passes up to the caller's `On Error` handler.
	''' </summary>
	Private Function GetRendering() As String
		Dim asArray(,) As String = Nothing
		Dim lNumCols As Short
		Dim lNumRows As Integer
		Dim iRtn As Short
		
		With mtTrans
			.Init()
			.Trans = "Select"
			.Table = "patient_encounter"
			.Columns = "rendering_provider_id"
			.Where = "Where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and enc_id = '" & Replace(msEncounterID, "'", "''") & "'"
		End With
		
		iRtn = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, asArray, lNumCols, lNumRows, Nothing))
		If lNumRows > 0 Then
			If Trim(asArray(1, 1)) = vbNullString Then
				GetRendering = vbNullString
			Else
				GetRendering = Trim(asArray(1, 1))
			End If
		Else
			GetRendering = vbNullString
		End If
		
		asArray = Nothing
	End Function
	
	''' <summary>
	''' Builds the alert list in a fixed order: Medicare, copay, contracts with a non-participating
	''' rendering provider, then authorization warnings. `iLeft` is both the item key, through
	''' `Str`, and the index used with `Item`, and it goes up by one per added alert. Nothing runs
	''' when the payer list is empty or the form was called from a case.
	''' </summary>
	Private Sub DisplayAlert()

		Dim FaceAmountHolder As String
		Dim AuthHolder As String
		Dim Now As String
		Dim iLeft As Short
		Dim MedHold As String
		Dim ContractEdit As String
		Dim ContractAlert As String
		Dim sRenderID As String
		Dim sContract As String
		Dim sContractName As String
		Dim sRenderNot As String
		Dim sRenderPayer As String
		Dim sRenderingPhysParticipating As String
		Dim sRendering As String
		Dim sContractParticipating As String
		Dim sExpired(,) As String = Nothing
		Dim sAuthsByVisit(,) As String = Nothing
		Dim sAuthsByAmount(,) As String = Nothing
		Dim asKeys() As String
		Dim asCodes() As String
		Dim asBeginDate() As String
		Dim asEndDate() As String
		Dim asSTypes() As String
		Dim iRow As Short
		Dim iRowMed As Short
		Dim iCol As Short
		Dim bNoQuit As Boolean
		Dim bMedicareReq As Boolean

		Dim clsAlert As MITAREXAlerts = New MITAREXAlerts(gcMisc, gcODBC)
		

		MedHold = String.Empty
		ContractAlert = String.Empty
		FaceAmountHolder = String.Empty
		ContractEdit = String.Empty
		sRenderID = String.Empty
		sContract = String.Empty
		sContractName = String.Empty
		sRenderNot = String.Empty
		sRenderPayer = String.Empty
		MedHold = String.Empty
		sRendering = String.Empty
		
		sExpired = Nothing
		sAuthsByVisit = Nothing
		sAuthsByAmount = Nothing
		
	' Errors from here on report, then resume at `ProcResume` so the alert object is still
	' released.
	On Error GoTo ProcError
		
		If mclstPayers.ListCount > 0 And Not mbCalledFromCase Then
			
			If SQLMedicare Then
				MedHold = "Patient is over 65 and Medicare was not selected."
			End If
			
			FaceAmountHolder = CopayCheck
			
			InitPass(clsAlert)
			
			iLeft = 0
			
			If Len(MedHold) > 0 Then
				With clsAlert
					.Add(Str(iLeft))
					.Item(iLeft).BulletType = BulletTypeEnum.ImageBullet
					.Item(iLeft).TitleForeColor = Color.Red
					.Item(iLeft).TitleText = MedHold
					.Item(iLeft).BulletImageName = "listalert"
					.Item(iLeft).DetailText = vbNullString
					iLeft = iLeft + 1
				End With
			End If
			
			If Len(FaceAmountHolder) > 0 Then
				With clsAlert
					.Add(Str(iLeft))
					.Item(iLeft).BulletType = BulletTypeEnum.ImageBullet
					.Item(iLeft).TitleForeColor = Color.Red
					.Item(iLeft).TitleText = FaceAmountHolder
					.Item(iLeft).BulletImageName = "listalert"
					.Item(iLeft).DetailText = vbNullString
					iLeft = iLeft + 1
				End With
			End If
			
			Dim EnableEdit As Integer
			Dim EnableSave As Boolean
			Dim EnablePayer As Boolean
			
			' Only the `EnablePayer` result is used here; it decides whether the participation
			' check runs.
			gcBizModel.ProcessContractEdit(MITAREXBizModel.ContractEditIDConstants.mmContractEditIDNonParProv, MITAREXBizModel.ContractEditModuleConstants.peOther, EnableEdit, EnableSave, EnablePayer)
			If EnablePayer Then
				
				sRendering = GetRendering()
				
				ContractEdit = vbNullString
				
				' For each payer row, column 0 is the payer id used for the lookups, and columns 6
				' and 7 build the label. Two non-participating rows give, for example, "A(X) - C1,
				' B(Y) - C2".
				For iRowMed = 0 To CShort(mclstPayers.ListCount - 1)
					sContract = vbNullString
					sContractName = vbNullString
					sRenderingPhysParticipating = vbNullString
					
					sRenderID = mclstPayers.TextMatrix(iRowMed, 0, Nothing)
					sRenderNot = mclstPayers.TextMatrix(iRowMed, 6, Nothing)
					sRenderPayer = mclstPayers.TextMatrix(iRowMed, 7, Nothing)
					
					GetContractID(sRenderID, sContract, sContractName)
					
					If Len(sContract) > 0 Then
						sRenderingPhysParticipating = RenderingPhysParticipating(sContract, sRenderID, sRendering)
						
						If Len(sRenderingPhysParticipating) = 0 Then
							' The title is assigned only in this branch, which is also the only
							' place `ContractEdit` grows, so the title is always set when the
							' alert below is added.
							sContractParticipating = "The encounter rendering physician is not a participating provider of the following contract(s)."
							If ContractEdit = vbNullString Then
								ContractEdit = sRenderNot & "(" & sRenderPayer & ") - " & sContractName
							Else
								ContractEdit = ContractEdit & ", " & sRenderNot & "(" & sRenderPayer & ") - " & sContractName
							End If
						End If
					End If
				Next 
				
				If Len(ContractEdit) > 0 Then
					With clsAlert
						.Add(Str(iLeft))
						.Item(iLeft).BulletType = BulletTypeEnum.ImageBullet
						.Item(iLeft).TitleForeColor = Color.Red
						.Item(iLeft).TitleText = sContractParticipating
						.Item(iLeft).BulletImageName = "listalert"
						.Item(iLeft).DetailText = ContractEdit
						iLeft = iLeft + 1
					End With
				End If
			End If
			
			' Authorization warnings appear when any one of the three preferences is on. In each
			' returned array, `UBound(…, 2)` is the last row, and 0 means no rows.
			If gcODBC.GetPracticePref(PreferenceKeyID.SARADEFAULT, False) Or gcODBC.GetPracticePref(PreferenceKeyID.DIAGDEFAULT, False) Or gcODBC.GetPracticePref(PreferenceKeyID.ZTEDEFAULT, False) Then
				
				GetInValidAuthCodes(sExpired, sAuthsByVisit, sAuthsByAmount, True)
				
				' Helper arrays are sized to the last row index so rows 1..UBound fit; index 0 is
				' never used.
				ReDim asCodes(UBound(sExpired, 2))
				ReDim asBeginDate(UBound(sExpired, 2))
				ReDim asEndDate(UBound(sExpired, 2))
				ReDim asKeys(UBound(sExpired, 2))
				ReDim asSTypes(UBound(sExpired, 2))
				
				If UBound(sExpired, 2) > 0 Then
					For iRow = 1 To UBound(sExpired, 2)
						asKeys(iRow) = sExpired(1, iRow)
						asCodes(iRow) = sExpired(5, iRow)
						asSTypes(iRow) = sExpired(6, iRow)
					Next iRow
					
					AuthHolder = "Patient Authorization"
					
					For iRow = 1 To UBound(sExpired, 2)
						With clsAlert
							.Add(Str(iLeft))
							.Item(iLeft).TitleText = AuthHolder
							' For example, key "A1", type "PT" and code "3" give "A1 for PT has
							' less than 3 encounters remaining."
							.Item(iLeft).DetailText = asKeys(iRow) & " for " & asSTypes(iRow) & " has less than " & asCodes(iRow) & " encounter" & "s remaining."
							iLeft = iLeft + 1
						End With
					Next iRow
				End If
				
				If UBound(sAuthsByVisit, 2) > 0 Then
					' The helper arrays are resized for each source array, because the three
					' arrays can hold different row counts.
					ReDim asKeys(UBound(sAuthsByVisit, 2))
					ReDim asCodes(UBound(sAuthsByVisit, 2))
					ReDim asBeginDate(UBound(sAuthsByVisit, 2))
					ReDim asEndDate(UBound(sAuthsByVisit, 2))
					ReDim asSTypes(UBound(sAuthsByVisit, 2))
					
					For iRow = 1 To UBound(sAuthsByVisit, 2)
						asKeys(iRow) = sAuthsByVisit(1, iRow)
						asCodes(iRow) = sAuthsByVisit(5, iRow)
						' Visit and amount rows carry dates in columns 6 and 7 and the type in
						' column 8, whereas expired rows keep the type in column 6.
						asBeginDate(iRow) = sAuthsByVisit(6, iRow)
						asEndDate(iRow) = sAuthsByVisit(7, iRow)
						asSTypes(iRow) = sAuthsByVisit(8, iRow)
					Next iRow
					
					AuthHolder = "Patient Authorization"
					
					For iRow = 1 To UBound(sAuthsByVisit, 2)
						With clsAlert
							.Add(Str(iLeft))
							.Item(iLeft).TitleText = AuthHolder
							.Item(iLeft).DetailText = asKeys(iRow) & " for " & asSTypes(iRow) & " for " & asBeginDate(iRow) & "-" & asEndDate(iRow) & " has less than " & asCodes(iRow) & " unit" & "s remaining. "
							iLeft = iLeft + 1
						End With
					Next iRow
				End If
				
				If UBound(sAuthsByAmount, 2) > 0 Then
					ReDim asKeys(UBound(sAuthsByAmount, 2))
					ReDim asCodes(UBound(sAuthsByAmount, 2))
					ReDim asBeginDate(UBound(sAuthsByAmount, 2))
					ReDim asEndDate(UBound(sAuthsByAmount, 2))
					ReDim asSTypes(UBound(sAuthsByAmount, 2))
					
					For iRow = 1 To UBound(sAuthsByAmount, 2)
						asKeys(iRow) = sAuthsByAmount(1, iRow)
						asCodes(iRow) = sAuthsByAmount(5, iRow)
						asBeginDate(iRow) = sAuthsByAmount(6, iRow)
						asEndDate(iRow) = sAuthsByAmount(7, iRow)
						asSTypes(iRow) = sAuthsByAmount(8, iRow)
					Next iRow
					
					AuthHolder = "Patient Authorization"
					
					For iRow = 1 To UBound(sAuthsByAmount, 2)
						With clsAlert
							.Add(Str(iLeft))
							.Item(iLeft).TitleText = AuthHolder
							.Item(iLeft).DetailText = asKeys(iRow) & " for " & asSTypes(iRow) & " for " & asBeginDate(iRow) & "-" & asEndDate(iRow) & " has less than " & asCodes(iRow) & " dollar" & "s remaining. "
							iLeft = iLeft + 1
						End With
					Next iRow
				End If

			End If
			
			' The window is shown only when at least one alert was added. The cursor is reset
			' before `Go` so the wait cursor is not shown over the alert.
			If iLeft > 0 Then
				With clsAlert
					.Caption = gcMisc.MessageBoxTitle & " Encounter Insurance Selection Alerts"
					.GradientCaption = "Encounter Insurance"
					.GradientCaptionForeColor = SystemColors.ActiveCaption
					.ColHeader = True
					.BulletShow = True
					
					Me.Cursor = System.Windows.Forms.Cursors.Default
					
					.Go()
				End With
			End If
		End If
ProcResume: 
		
		clsAlert = Nothing
		
		sExpired = Nothing
Exit Sub
		
ProcError: 
		Err.Source = TypeName(Me) & ".DisplayAlert"
		gcMisc.MMErrorMsg(Err, TypeName(Me), "DisplayAlert")
		bNoQuit = True
		Resume ProcResume
	End Sub
	
	''' <summary>
	''' Copies `masInsArray` into the caller's array with the same bounds, filling rows and columns
	''' from 1. Index 0 stays empty. `masInsArray` must already be allocated, because `UBound` on
	''' Nothing raises an error.
	''' </summary>
	Public Sub GetSelectedIns(ByRef asArray(,) As String)
		Dim hold As Short
		Dim iCol As Short
		Dim col As Short
		Dim rows As Short
		
		rows = UBound(masInsArray, 2)
		col = UBound(masInsArray, 1)
		
		ReDim asArray(col, rows)
		
		For hold = 1 To rows
			For iCol = 1 To col
				asArray(iCol, hold) = masInsArray(iCol, hold)
			Next iCol
		Next hold
		
	End Sub
	
	''' <summary>
	''' Copies each payer row into `masInsArray`: list row 0 becomes row 1, and so on. Slots 1 to 10
	''' take list columns 0, 1, 2, 4, 3, 5, 6, 7, 8, 9, so list columns 3 and 4 land in swapped
	''' slots. An empty list gives a (10, 0) array, and `GetSelectedIns` then copies no rows.
	''' </summary>
	Private Sub LoadSelectedIns()
		Dim iRow As Short
		
		ReDim masInsArray(10, mclstPayers.ListCount)
		
		For iRow = 1 To mclstPayers.ListCount
			masInsArray(1, iRow) = mclstPayers.TextMatrix(iRow - 1, 0, Nothing)
			masInsArray(2, iRow) = mclstPayers.TextMatrix(iRow - 1, 1, Nothing)
			masInsArray(3, iRow) = mclstPayers.TextMatrix(iRow - 1, 2, Nothing)
			masInsArray(4, iRow) = mclstPayers.TextMatrix(iRow - 1, 4, Nothing)
			masInsArray(5, iRow) = mclstPayers.TextMatrix(iRow - 1, 3, Nothing)
			masInsArray(6, iRow) = mclstPayers.TextMatrix(iRow - 1, 5, Nothing)
			masInsArray(7, iRow) = mclstPayers.TextMatrix(iRow - 1, 6, Nothing)
			masInsArray(8, iRow) = mclstPayers.TextMatrix(iRow - 1, 7, Nothing)
			masInsArray(9, iRow) = mclstPayers.TextMatrix(iRow - 1, 8, Nothing)
			masInsArray(10, iRow) = mclstPayers.TextMatrix(iRow - 1, 9, Nothing)
		Next iRow
		
	End Sub

End Class
