' Handles per-charge managed-care work: choosing the auto-adjustment batch type, loading
' payer-specific service item defaults, mapping CPT4 codes to alternates, and adding default
' procedure, diagnosis and condition codes to the charge's encounter. GetAltCPT4s fills the shared
' masAltCPT4s table and the mbAltCPT4s flag, which TranslateAltCPT4 and AddICD9CMDefaults then
' read, so it has to run before them. AddICD9CMDefaults and AddDefCondCd only append SQL
' statements to the caller's acTransTS array and do not run them. AddError and AddApptError add
' rows to masErrors, counted by miNumErrors.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.BusinessModel.MITAREXBizModel
Imports GalraNo.Epm.Components.BusinessModel.MITAREXBusinessEnums

Partial Public Class MITAREXManagedCare

	''' <summary>
	''' Does nothing unless mbAutoAdjFlag is set. A charge with a zero or negative amount, or a
	''' negative quantity, gets no batch. Billing-exempt charges (EncBillingExemptInd = "Y") go to a
	''' "BEWO" write-off batch and all others to an "AADJ" batch. The batch SQL is built into the
	''' two ByRef strings.
	''' </summary>
	Private Sub AutoAdjCreateBatch(ByRef sBatchesSQL As String, ByRef sBatchGroupsSQL As String)
		With Charge
			If mbAutoAdjFlag Then
				If .Amount <= 0 Or .Quantity < 0 Then
					Exit Sub
				End If
				If .EncBillingExemptInd <> "Y" Then
					BizAutoAdjCreateBatch("AADJ", sBatchesSQL, sBatchGroupsSQL, "Auto Adjustment Batch")
				Else
					BizAutoAdjCreateBatch("BEWO", sBatchesSQL, sBatchGroupsSQL, "Billing Exempt Write Off Batch")
				End If
			End If
		End With
	End Sub

	Private Sub GetAltCPT4s()
		Dim lpTrans As New MITAREXTransType
		Dim lpErr As Short
		Dim iAltCPT4 As Short
		Dim iNumRows As Integer

		With lpTrans
			.Trans = "select"
			.Table = "sim_lib_payer_defaults sl"
			' Column positions in masAltCPT4s follow this list from 1: 2 is service_item_id, 3 the
			' alternate code, 5-10 default procedure codes, 11-14 default diagnosis codes, 15 the
			' condition code.
			.Columns = "payer_id, service_item_id, alt_cpt4_code_id, alt_cpt4_code_id, def_proc_code_1, " & " def_proc_code_2, def_proc_code_3, def_proc_code_4, def_proc_code_5, def_proc_code_6, " & " def_diag_code_1, def_diag_code_2, def_diag_code_3, def_diag_code_4, def_cond_cd "
			' Without a SIM, every row for the library, payer and service date is loaded, so
			' TranslateAltCPT4 can later match on any code. With a SIM, only that service item's
			' row is loaded.
			If Len(Charge.SIM) = 0 Then
				.Where = "where sl.service_item_lib_id = '" & Charge.SIMLibraryID & "' and payer_id = '" & PayerID & "' and '" & VB6.Format(Charge.BeginServiceDate, "YYYYMMDD") & "' between eff_date and exp_date"
			Else
				.Where = "where sl.service_item_lib_id = '" & Charge.SIMLibraryID & "' and payer_id = '" & PayerID & "' and '" & VB6.Format(Charge.BeginServiceDate, "YYYYMMDD") & "' between eff_date and exp_date and service_item_id = '" & gcODBC.DBCheckSingleQuotes(Charge.SIM) & "'"
			End If
		End With
		lpErr = gcMisc.Process(gcODBC.DBLoadArray(lpTrans, masAltCPT4s, 0, iNumRows))

		' With no rows the table is reset to (0,0). Loops written as "1 To UBound(masAltCPT4s, 2)"
		' then run zero times.
		If iNumRows = 0 Then
			mbAltCPT4s = False
			ReDim masAltCPT4s(0, 0)
		Else
			mbAltCPT4s = True
			For iAltCPT4 = 1 To UBound(masAltCPT4s, 2)
				' The first row whose service item equals the charge's SIM sets the charge's
				' alternate CPT4 from column 3.
				If Charge.SIM = Trim(masAltCPT4s(2, iAltCPT4)) Then
					Charge.AlternateCPT4 = Trim(masAltCPT4s(3, iAltCPT4))
					Exit For
				End If
			Next iAltCPT4
		End If

		lpTrans = Nothing
	End Sub

	''' <summary>
	''' Returns the input unchanged when no defaults were loaded or when the charge has a SIM.
	''' Otherwise it returns the alternate code from the first row whose service item equals the
	''' code. Example: a row with "99213" in column 2 and "G0001" in column 3 turns "99213" into
	''' "G0001".
	''' </summary>
	Private Function TranslateAltCPT4(sCPT4 As String) As String
		Dim iAltCPT4 As Short
		Dim sAltCPT4 As String

		If Not mbAltCPT4s Then
			TranslateAltCPT4 = sCPT4
		ElseIf Len(Charge.SIM) > 0 Then
			TranslateAltCPT4 = sCPT4
		Else
			sAltCPT4 = sCPT4
			For iAltCPT4 = 1 To UBound(masAltCPT4s, 2)
				If Trim(masAltCPT4s(2, iAltCPT4)) = Trim(sCPT4) Then
					sAltCPT4 = Trim(masAltCPT4s(3, iAltCPT4))
					Exit For
				End If
			Next iAltCPT4
			TranslateAltCPT4 = sAltCPT4
		End If
	End Function

	''' <summary>
	''' Returns True if at least one insert was queued. acTransTS must already be dimensioned,
	''' because each append takes UBound of it.
	''' </summary>
	Private Function AddICD9CMDefaults(ByRef acTransTS() As MITAREXTransTSType) As Boolean
		Dim lpTrans As New MITAREXTransType
		Dim lpErr As Short
		Dim acEncDiags(,) As String
		Dim acProcCodes(,) As String
		Dim bAdd, bAddProcCode As Boolean
		Dim bDiagExists, bDefaultMadeOnEnc, bShow As Boolean
		Dim IPRC As Short
		Dim lIECC As Short
		Dim lIPCC As Short
		Dim lPC As Short
		Dim iAltCPT4 As Short
		Dim lEncDiagsCounter As Short
		Dim lEncProcCodes As Short
		Dim lNumRows As Integer
		Dim objDiag As MITAREXDiagnosis
		Dim sDesc As String
		Dim lSeqNbr As Integer
		objDiag = Nothing
		acEncDiags = Nothing
		acProcCodes = Nothing
		AddICD9CMDefaults = False
		bDiagExists = False
		lIECC = 0
		lIPCC = 0
		' The counters start at -1 and are incremented before use. An encounter with three stored
		' codes therefore gets its next code at sequence 3, and an empty one at 0.
		lEncDiagsCounter = -1
		lEncProcCodes = -1

		If TypeOf Charge.Parent Is MITAREXEncounter Then
			With lpTrans
				.Init()
				.Trans = "select"
				.Table = "encounter_diags"
				.Columns = "icd9cm_code_id"
				.Where = "where practice_id = '" & gcMisc.PracticeID & "' and enc_id = '" & Charge.Parent.EncounterID & "'"
			End With
			lpErr = gcMisc.Process(gcODBC.DBLoadArray(lpTrans, acEncDiags, 0, lNumRows))
			If lNumRows > 0 Then
				lIECC = lNumRows
				lEncDiagsCounter = lNumRows - 1
			End If

			With lpTrans
				.Init()
				.Trans = "select"
				.Table = "encounters_proc_codes"
				.Columns = "icd9cm_proc_code_id"
				.Where = "where practice_id = '" & gcMisc.PracticeID & "' and enc_id = '" & Charge.Parent.EncounterID & "'"
			End With
			lpErr = gcMisc.Process(gcODBC.DBLoadArray(lpTrans, acProcCodes, 0, lNumRows))
			If lNumRows > 0 Then
				lIPCC = lNumRows
				lEncProcCodes = lNumRows - 1
			End If

			' Only the first row matching the charge's SIM is used, because of the Exit For after
			' it.
			For iAltCPT4 = 1 To UBound(masAltCPT4s, 2)
				If Trim(masAltCPT4s(2, iAltCPT4)) = Charge.SIM Then
					For IPRC = 5 To 14
						If Len(Trim(masAltCPT4s(IPRC, iAltCPT4))) > 0 Then
							' Columns 5-10 are procedure codes and 11-14 are diagnosis codes.
							If IPRC < 11 Then
								bAddProcCode = True
								If lIPCC > 0 Then
									' A code already stored on the encounter is skipped, so a code
									' is never inserted twice.
									For lPC = 1 To UBound(acProcCodes, 2)
										If Trim(masAltCPT4s(IPRC, iAltCPT4)) = Trim(acProcCodes(1, lPC)) Then
											bAddProcCode = False
										End If
									Next lPC
								End If
								If bAddProcCode Then
									lEncProcCodes = lEncProcCodes + 1
									sDesc = gcODBC.DBGetCodeFileDesc("mf_icd9cm_code_mstr,description,icd9cm_code_id", Trim(masAltCPT4s(IPRC, iAltCPT4)), 0)
									ReDim Preserve acTransTS(UBound(acTransTS) + 1)
									acTransTS(UBound(acTransTS)) = New MITAREXTransTSType
									With acTransTS(UBound(acTransTS))
										.Sql = "insert into encounters_proc_codes (practice_id, enc_id, person_id, seq_nbr, " & "icd9cm_proc_code_id, icd9cm_proc_code_desc) values ('" & gcMisc.PracticeID & "', '" & Charge.Parent.EncounterID & "', '" & Charge.Parent.PersonID & "', '" & VB6.Format(Str(lEncProcCodes), "00") & "', '" & gcODBC.DBCheckSingleQuotes(Trim(masAltCPT4s(IPRC, iAltCPT4))) & "', '" & gcODBC.DBCheckSingleQuotes(sDesc) & "')"
										.Signature = SignatureFormat.sfTechNotSignedOnly
									End With
									ProcessContEdit(MITAREXBizModel.ContractEditIDConstants.mmContractEditIDProcCodeDef, meContractEditMod, lSeqNbr, bDefaultMadeOnEnc, bShow)
									If bShow Then
										AddError(2, "The procedure code " & Trim(masAltCPT4s(IPRC, iAltCPT4)) & " has been defaulted onto the encounter.", lSeqNbr)
									End If
									AddICD9CMDefaults = True
								End If
							Else
								bAdd = True
								If lIECC > 0 Then
									For lPC = 1 To UBound(acEncDiags, 2)
										If Trim(masAltCPT4s(IPRC, iAltCPT4)) = Trim(acEncDiags(1, lPC)) Then
											bAdd = False
										End If
									Next lPC
								End If
								If bAdd Then
									' bDiagExists ends True when no in-memory diagnosis has this
									' code, and False when one does. If the collection is empty,
									' the loop leaves it at its prior value.
									For Each objDiag In Charge.Parent.Diagnoses
										If objDiag.ICD9 = Trim(masAltCPT4s(IPRC, iAltCPT4)) Then
											bDiagExists = False
											Exit For
										Else
											bDiagExists = True
										End If
									Next objDiag

									lEncDiagsCounter = lEncDiagsCounter + 1
									sDesc = gcODBC.DBGetCodeFileDesc("mf_icd9cm_code_mstr,description,icd9cm_code_id", Trim(masAltCPT4s(IPRC, iAltCPT4)), 0)
									' A code not yet in the collection is added to it, and its
									' index becomes the collection's count. That count replaces
									' the database-based sequence in the insert below, e.g. two
									' diagnoses give sequence "02".
									If bDiagExists Then
										lEncDiagsCounter = Charge.Parent.Diagnoses.Count
										objDiag = Nothing
										If objDiag Is Nothing Then
											objDiag = New MITAREXDiagnosis
										End If
										With objDiag
											.ICD9 = Trim(masAltCPT4s(IPRC, iAltCPT4))
											.Description = gcODBC.DBCheckSingleQuotes(sDesc)
											.DiagnosisType = MITAREXBusinessEnums.DiagnosisTypeConstants.mmDiagTypeDiagnostic
											.Index = lEncDiagsCounter
										End With
										Charge.Parent.Diagnoses.Add(objDiagnosis:=objDiag)
									End If

									'For each diagnosis insert into encounter diagnosis
									ReDim Preserve acTransTS(UBound(acTransTS) + 1)
									acTransTS(UBound(acTransTS)) = New MITAREXTransTSType
									With acTransTS(UBound(acTransTS))
										.Sql = "insert into encounter_diags (practice_id, enc_id, person_id, seq_nbr, " & "icd9cm_code_id, icd9cm_code_desc) values ('" & gcMisc.PracticeID & "', '" & Charge.Parent.EncounterID & "', '" & Charge.Parent.PersonID & "', '" & VB6.Format(Str(lEncDiagsCounter), "00") & "', '" & gcODBC.DBCheckSingleQuotes(Trim(masAltCPT4s(IPRC, iAltCPT4))) & "', '" & gcODBC.DBCheckSingleQuotes(sDesc) & "')"
										.Signature = SignatureFormat.sfTechNotSignedOnly
									End With
									ProcessContEdit(MITAREXBizModel.ContractEditIDConstants.mmContractEditIDDiagCodeDef, meContractEditMod, lSeqNbr, bDefaultMadeOnEnc, bShow)
									If bShow Then
										AddError(2, "The procedure code " & Trim(masAltCPT4s(IPRC, iAltCPT4)) & " has been defaulted onto the encounter.", lSeqNbr)
										gsErrorMessage = gsErrorMessage & vbNewLine & _
											"The procedure code " & Trim(masAltCPT4s(IPRC, iAltCPT4)) & " has been defaulted onto the encounter."
									End If
									AddICD9CMDefaults = True
								End If
							End If
						End If
					Next IPRC
					' Column 15 is the default UB92 condition code. It is handled once per matched
					' row, after all procedure and diagnosis codes.
					If Trim(masAltCPT4s(15, iAltCPT4)) <> vbNullString Then
						AddDefCondCd(acTransTS, CStr(Charge.Parent.EncounterID), masAltCPT4s(15, iAltCPT4), bShow)
					End If
					Exit For
				End If
			Next iAltCPT4
		End If

		lpTrans = Nothing
		objDiag = Nothing
	End Function

	''' <summary>
	''' Adds sCondCd to the first empty condition code column (24-30) of the encounter's UB92 row.
	''' It creates that row when none exists. bShow is not read here.
	''' </summary>
	Private Sub AddDefCondCd(ByRef acTransTS() As MITAREXTransTSType, sEncID As String, sCondCd As String, bShow As Boolean)
		Dim lpTrans As New MITAREXTransType
		Dim lpErr As Short

		Dim acEUi As String(,)
		Dim iUB92 As Short
		Dim lNumRows As Integer

		On Error GoTo vbErrorHandler2

		acEUi = Nothing

		With lpTrans
			.Init()
			.Trans = "select"
			.Table = "encounter_ub92_information"
			.Columns = "ub92_cond_code_24, ub92_cond_code_25, ub92_cond_code_26, ub92_cond_code_27, ub92_cond_code_28, ub92_cond_code_29, ub92_cond_code_30"
			.Where = "where practice_id = '" & gcMisc.PracticeID & "' and enc_id = '" & Charge.Parent.EncounterID & "'"
		End With
		lpErr = gcMisc.Process(gcODBC.DBLoadArray(lpTrans, acEUi, 0, lNumRows))
		If lNumRows > 0 Then
			' acEUi is indexed (column, row), so this walks the seven columns of the single row. A
			' blank column stops the scan at its index, and a match forces 8. If all seven are
			' filled with other codes, the For loop ends at 8 too, and no update is queued.
			For iUB92 = 1 To 7
				If Trim(acEUi(iUB92, 1)) = vbNullString Then
					Exit For
				ElseIf Trim(acEUi(iUB92, 1)) = Trim(sCondCd) Then
					' Already present
					iUB92 = 8
					Exit For
				End If
			Next iUB92

			If iUB92 < 8 Then
				ReDim Preserve acTransTS(UBound(acTransTS) + 1)
				acTransTS(UBound(acTransTS)) = New MITAREXTransTSType
				With acTransTS(UBound(acTransTS))
					' The slot index maps to the column name by adding 23. Example: a blank third
					' slot updates ub92_cond_code_26.
					.Sql = "update encounter_ub92_information set ub92_cond_code_" & CInt(iUB92 + 23) & " = '" & gcODBC.DBCheckSingleQuotes(sCondCd) & "' where practice_id = '" & gcMisc.PracticeID & "' and enc_id = '" & Charge.Parent.EncounterID & "'"
					.Signature = SignatureFormat.sfTechNotSigned
				End With
			End If
		Else
			ReDim Preserve acTransTS(UBound(acTransTS) + 1)
			acTransTS(UBound(acTransTS)) = New MITAREXTransTSType
			With acTransTS(UBound(acTransTS))
				.Sql = "insert into encounter_ub92_information (enc_id, practice_id, ub92_cond_code_24) values ('" & Charge.Parent.EncounterID & "', '" & gcMisc.PracticeID & "','" & gcODBC.DBCheckSingleQuotes(sCondCd) & "')"
				.Signature = SignatureFormat.sfTechNotSignedOnly
			End With
		End If

' The normal path also falls through this label, so cleanup runs whether or not an error occurred.
vbErrorHandler:
		lpTrans = Nothing
		acEUi = Nothing
		Exit Sub

' Reports the error and appends it to gsErrorMessage. It then jumps to cleanup, so the caller sees
' no exception.
vbErrorHandler2:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "AddDefCondCd")
		gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & _
		TypeName(Me) & ".AddDefCondCd"
		GoTo vbErrorHandler
	End Sub

	''' <summary>
	''' Adds one row to masErrors, using rows from 1 upward. Column 1 is the charge's CPT4 after
	''' TranslateAltCPT4, 2 a "CPT4 Code:" label, 3 the type, 4 the message and 5 the sequence
	''' number as text.
	''' </summary>
	Public Sub AddError(iType As Short, sError As String, Optional ByVal lSeqNbr As Integer = 0)
		Dim sCPT4 As String

		miNumErrors = miNumErrors + 1
		' ReDim Preserve can grow only the last dimension, so the row count is the second index.
		ReDim Preserve masErrors(5, miNumErrors)
		sCPT4 = TranslateAltCPT4(Charge.CPT4)
		masErrors(1, miNumErrors) = sCPT4
		masErrors(2, miNumErrors) = "CPT4 Code: " & sCPT4
		masErrors(3, miNumErrors) = iType
		masErrors(4, miNumErrors) = sError
		masErrors(5, miNumErrors) = CStr(lSeqNbr)
	End Sub

	''' <summary>
	''' Uses the same layout as AddError, but with no CPT4 code. Column 2 holds the caller's
	''' sBreakText instead of a CPT4 label.
	''' </summary>
	Public Sub AddApptError(iType As Short, sError As String, sBreakText As String, Optional ByVal lSeqNbr As Integer = 0)
		miNumErrors = miNumErrors + 1
		ReDim Preserve masErrors(5, miNumErrors)
		masErrors(1, miNumErrors) = vbNullString
		masErrors(2, miNumErrors) = sBreakText
		masErrors(3, miNumErrors) = iType
		masErrors(4, miNumErrors) = sError
		masErrors(5, miNumErrors) = CStr(lSeqNbr)
	End Sub

End Class
