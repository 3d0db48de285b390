' Code that totals how many units and how many uses have been booked against a patient payer's
' authorization or referral number, checks whether the current encounter has charges, and shows a
' payer's contract name. Each query is built on a fresh MITAREXTransType and run through
' mcODBC.DBLoadArray, which returns a 1-based string array indexed (column, row) and a row count.
' The form fields msPatientPersonID, msPersonID, msPersonPayerID, msEncounterID and msPayerID must
' be set first, along with mcMisc.PracticeID. AltClmSendAuthRefPayerSetup decides where to look:
' an empty result means codes are matched on encounter_payer rows, and anything else means they
' are matched on the charges columns for the payer's COB level 1, 2 or 3. Errors go to
' mcMisc.MMErrorMsg and then to a cleanup label.
Imports GalraNo.Epm.Components.Misc
Imports ImageGear21.Windows.Forms.WindowsImageComboBox
Imports ImageGear21.Windows.Forms.WindowsThumbnailList
Imports GalraNo.[Shared].ImGear.ImgDIH
Imports GalraNo.[Shared].Licensing.License
Imports NXGNAVMOD = GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Base
Imports GalraNo.[Shared].ImGear
Imports GalraNo.Epm.Components.Odbc

Partial Friend Class frmAMIns
	Inherits NGEPMBaseForm

	''' <summary>
	''' Adds up the charge quantities whose CPT4 code falls in sFromCPT4..sThruCPT4 and whose
	''' rendering provider matches, over the encounters tied to the code, and returns the total
	''' capped at iUnits. It returns 0 if a required id is empty, if no encounter matches, or if an
	''' error happens before the result is set.
	''' </summary>
	Private Function GetNbrUnitsUsed(ByRef sFromCPT4 As String, ByRef sThruCPT4 As String, ByRef sRenderingID As String, ByRef iUnits As Short, ByRef sAuthCode As String, ByVal sAuthCodeId As String, ByVal bReferralMode As Boolean, Optional ByVal bEncMode As Boolean = False) As Short
		Dim i As Short
		Dim j As Short
		Dim k As Integer
		Dim iRunTotal As Short
		Dim sDOS(,) As String = Nothing
		Dim sChg(,) As String = Nothing
		Dim sAuth(,) As String = Nothing
		Dim rs As MITAREXTransType
		Dim vRows As Short
		Dim vCols As Short
		Dim vCountAuth As Integer
		Dim vCountChg As Integer
		Dim vCountDOS As Integer
		Dim lCounter As Integer
		Dim sPayerSetup As String = String.Empty
		On Error GoTo UI_ErrorHandler
		i = 0
		' Exiting here leaves the function at its default result of 0.
		If msPatientPersonID = vbNullString Or msPersonID = vbNullString Or msPersonPayerID = vbNullString Then
			Exit Function
		Else
			' An empty upper bound makes a one-code range, so "99213" to "" becomes "99213" to
			' "99213". Because sThruCPT4 is ByRef, the caller's variable is overwritten too.
			If sThruCPT4 = vbNullString Then
				sThruCPT4 = sFromCPT4
			End If

			rs = New MITAREXTransType
			' An empty payer setup selects the encounter_payer path. A non-empty one selects the
			' charges-based path in the Else branch further down.
			sPayerSetup = AltClmSendAuthRefPayerSetup(msPersonPayerID, msEncounterID, "")
			If String.IsNullOrEmpty(sPayerSetup) Then
				With rs
					.Init()
					.Trans = ("select")
					.Table = ("encounter_payer")
					.Columns = ("enc_id")
					' In referral mode the code is matched on referral_nbr and referral_id;
					' otherwise it is matched on precert_nbr and auth_code_id. The id filter is
					' added only when an id was supplied.
					If bReferralMode Then
						.Where = "where practice_id = '" & mcMisc.PracticeID & "' and person_id = '" & msPatientPersonID & "' and  person_payer_id = '" & msPersonPayerID & "' and referral_nbr = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "'"
						If Not String.IsNullOrEmpty(sAuthCodeId) Then
							rs.Where += " and referral_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeId) & "'"
						End If
					ElseIf Not bReferralMode Then
						.Where = "where practice_id = '" & mcMisc.PracticeID & "' and person_id = '" & msPatientPersonID & "' and  person_payer_id = '" & msPersonPayerID & "' and precert_nbr = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "'"
						If Not String.IsNullOrEmpty(sAuthCodeId) Then
							rs.Where += " and auth_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeId) & "'"
						End If
					End If
					If .Where = String.Empty Then
						vCountAuth = 0
					Else
						' Each row of sAuth holds one matching enc_id in column 1. The loop below
						' then queries charges once per row.
						vRows = mcODBC.DBLoadArray(rs, sAuth, vCols, vCountAuth, Nothing)
					End If
				End With

				' With no matching encounter there is nothing to total, so the function returns 0.
				If vCountAuth < 1 Then
					Exit Function
				End If

				' Diagnosis ranges are loaded only when an auth code id is given. Otherwise
				' vCountDOS stays 0, and every charge that passes the CPT4 and provider test is
				' counted without a diagnosis check.
				If Not String.IsNullOrEmpty(sAuthCodeId) Then
					With rs
						.Init()
						.Trans = ("select")
						.Table = ("auth_icd9")
						.Columns = ("from_icd9_code_id, to_icd9_code_id")
						.Where = " where auth_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeId) & "'"
					End With
					vRows = mcODBC.DBLoadArray(rs, sDOS, vCols, vCountDOS, Nothing)
				End If


				iRunTotal = 0
				For i = 1 To vCountAuth
					With rs
						.Init()
						.Trans = ("select")
						.Table = ("charges")
						.Columns = ("cpt4_code_id, rendering_id, quantity, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4")
						' The charges of each encounter are found through source_id, which holds
						' that encounter's enc_id. sChg columns follow the Columns list: 1 CPT4, 2
						' rendering, 3 quantity, 4 to 7 diagnosis ids.
						.Where = "where practice_id = '" & mcMisc.PracticeID & "' and person_id = '" & msPatientPersonID & "' and  source_id = '" & sAuth(1, i) & "'"
					End With
					vRows = mcODBC.DBLoadArray(rs, sChg, vCols, vCountChg, Nothing)

					For j = 1 To vCountChg
						' These are string comparisons, so CPT4 codes are ordered as text; "99214"
						' lies between "99213" and "99215". A blank or all-space sRenderingID
						' matches any rendering provider.
						If sChg(1, j) >= sFromCPT4 And sChg(1, j) <= sThruCPT4 AndAlso (sChg(2, j) = sRenderingID Or Trim(sRenderingID) = vbNullString) Then
							If vCountDOS > 0 Then
								For k = 1 To vCountDOS
									' A charge counts if any of its four diagnosis ids lies inside
									' any from/to range in sDOS. Exit For stops after the first
									' hit, so a charge matching two overlapping ranges adds its
									' quantity only once.
									If (sChg(4, j) >= sDOS(1, k) And sChg(4, j) <= sDOS(2, k)) Or (sChg(5, j) >= sDOS(1, k) And sChg(5, j) <= sDOS(2, k)) Or (sChg(6, j) >= sDOS(1, k) And sChg(6, j) <= sDOS(2, k)) Or (sChg(7, j) >= sDOS(1, k) And sChg(7, j) <= sDOS(2, k)) Then
										' The quantity text goes through CShort. Non-numeric text,
										' or a total above 32767, raises an error that lands in
										' the handler with the result still 0.
										iRunTotal = iRunTotal + CShort(sChg(3, j))
										Exit For
									End If
								Next k
							Else
								iRunTotal = iRunTotal + CShort(sChg(3, j))
							End If
						End If
					Next j
				Next i
				' The total is clamped to the units granted. With iUnits = 10 and 12 units found,
				' the result is 10; with 7 found, it is 7.
				If iRunTotal > iUnits Then
					GetNbrUnitsUsed = iUnits
				Else
					GetNbrUnitsUsed = iRunTotal
				End If
			Else
				With rs
					.Init()
					.Trans = ("select")
					' Finds the distinct billable encounters of the payer whose charges carry the
					' code and code id in the columns for that encounter_payer row's cob value.
					' For example, cob = 2 reads cob2_auth_code and cob2_auth_code_id. This path
					' filters on msPersonID.
					.Table = ("encounter_payer ep, patient_encounter pe, charges c")
					If bReferralMode Then
						.Columns = ("distinct c.source_id")
						.Where = "WHERE ep.practice_id = '" & mcMisc.PracticeID & "' AND ep.person_id = '" & msPersonID & "' AND ep.person_payer_id = '" & msPersonPayerID & "' AND ep.enc_id = pe.enc_id AND " & "c.source_id = pe.enc_id AND ((ep.cob = 1 AND c.cob1_ref_code = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 2 AND c.cob2_ref_code = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 3 AND c.cob3_ref_code = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "')) " & "AND ((ep.cob = 1 AND c.cob1_ref_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeId) & "')  OR (ep.cob = 2 AND c.cob2_ref_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeId) & "')  OR (ep.cob = 3 AND c.cob3_ref_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeId) & "')) AND pe.billable_ind = 'Y'"
					Else
						.Columns = ("distinct c.source_id")
						.Where = "WHERE ep.practice_id = '" & mcMisc.PracticeID & "' AND ep.person_id = '" & msPersonID & "' AND ep.person_payer_id = '" & msPersonPayerID & "' AND ep.enc_id = pe.enc_id AND " & "c.source_id = pe.enc_id AND ((ep.cob = 1 AND c.cob1_auth_code = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 2 AND c.cob2_auth_code = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 3 AND c.cob3_auth_code = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "')) " & "AND ((ep.cob = 1 AND c.cob1_auth_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeId) & "')  OR (ep.cob = 2 AND c.cob2_auth_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeId) & "')  OR (ep.cob = 3 AND c.cob3_auth_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeId) & "')) AND pe.billable_ind = 'Y'"
					End If
					vRows = mcODBC.DBLoadArray(rs, sAuth, vCols, vCountAuth, Nothing)
				End With

				' For each encounter, only charges tagged with the code id at the payer's COB
				' level are read. Unlike the first path, no diagnosis range test is applied here.
				For i = 1 To vCountAuth
					With rs
						.Init()
						.Trans = ("select")
						.Table = ("charges c, encounter_payer ep")
						.Columns = "cpt4_code_id, rendering_id, quantity"
						.Where = "where c.source_id = ep.enc_id and c.practice_id = '" & mcMisc.PracticeID & "' and c.person_id = '" & msPersonID & "' and  source_id = '" & sAuth(1, i) & "'"
						If bReferralMode Then
							.Where += " and ((ep.cob = 1 AND c.cob1_ref_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeId) & "')  OR (ep.cob = 2 AND c.cob2_ref_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeId) & "') " & " OR (ep.cob = 3 AND c.cob3_ref_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeId) & "'))"
						Else
							.Where += " and ((ep.cob = 1 AND c.cob1_auth_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeId) & "')  OR (ep.cob = 2 AND c.cob2_auth_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeId) & "') " & " OR (ep.cob = 3 AND c.cob3_auth_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeId) & "'))"
						End If
					End With
					vRows = mcODBC.DBLoadArray(rs, sChg, vCols, vCountChg, Nothing)

					For j = 1 To vCountChg
						If sChg(1, j) >= sFromCPT4 And sChg(1, j) <= sThruCPT4 AndAlso (sChg(2, j) = sRenderingID Or Trim(sRenderingID) = vbNullString) Then
							iRunTotal = iRunTotal + CShort(sChg(3, j))
						End If
					Next j
				Next i
				' The same cap applies as on the first path: the result never exceeds iUnits.
				If iRunTotal > iUnits Then
					GetNbrUnitsUsed = iUnits
				Else
					GetNbrUnitsUsed = iRunTotal
				End If
			End If

		End If
' Both normal completion and the error handler end here, releasing the loaded arrays and the
' transaction object.
UI_Exit:
		Erase sAuth
		Erase sChg
		rs = Nothing
		Exit Function
UI_ErrorHandler:
		' The error is reported under this form's type name. Resume UI_Exit then returns whatever
		' result was set before the failure.
		Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetNbrUnitsUsed")
		Resume UI_Exit
	End Function

	''' <summary>
	''' Returns True when the current encounter has at least one charge with source_type 'V'. It
	''' returns False when msEncounterID is empty or the count is zero.
	''' </summary>
	Private Function MMEncounterChargesExist() As Boolean
		Dim iChgRows As Short
		Dim iChgCols As Short
		Dim aChg As String(,) = Nothing
		Dim iCount As Integer
		Dim rs As MITAREXTransType
		Dim vReply As Short
		Dim iRows As Short
		Dim vResp As Boolean
		On Error GoTo UI_ErrorHandler
		If String.IsNullOrEmpty(msEncounterID) Then
			Exit Function
		End If

		rs = New MITAREXTransType
		With rs
			.Init()
			.Trans = ("select")
			.Table = ("charges")
			.Columns = ("count(*)")
			.Where = "where practice_id = '" & mcMisc.PracticeID & "' and source_id = '" & msEncounterID & "' and  source_type = 'V'"
		End With
		iChgRows = mcODBC.DBLoadArray(rs, aChg, iChgCols, iCount, Nothing)
		vReply = mcMisc.Process(iChgRows)
		vResp = False
		' AndAlso keeps aChg(1, 1) from being read when no row came back. The count arrives as
		' text, so it is compared with "0" after trimming.
		If iCount > 0 AndAlso Trim(aChg(1, 1)) <> "0" Then
			vResp = True
		End If
		MMEncounterChargesExist = vResp
UI_Exit:
		Erase aChg
		rs = Nothing
		Exit Function
UI_ErrorHandler:
		' The error is reported under the fixed label "MMCAuthMaint" rather than this form's type
		' name.
		Call mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "MMEncounterChargesExist")
		Resume UI_Exit
	End Function

	''' <summary>
	''' Returns how many times an authorization or referral number with its id has been used for the
	''' patient's payer. It counts encounter_payer rows when there is no payer setup or bEncMode is
	''' set. Otherwise it counts charges, giving distinct encounters when mAuthMode is True and
	''' matching charge rows when it is False.
	''' </summary>
	Private Function GetNbrAuthCodeUsed(ByRef sAuthCode As String, ByRef sAuthCodeID As String, ByVal bReferralMode As Boolean, Optional ByVal bEncMode As Boolean = False, Optional ByVal mAuthMode As Boolean = False) As Short
		Dim iCount As Integer
		Dim i As Integer
		Dim aAuth As String(,) = Nothing
		Dim bPayer As Boolean = False
		Dim rs As MITAREXTransType
		Dim vCols As Short
		Dim vRows As Short
		Dim sPayerSetup As String = String.Empty
		On Error GoTo UI_ErrorHandler
		iCount = 0
		' Unlike GetNbrUnitsUsed, an empty code id also ends the call here, returning 0.
		If msPatientPersonID = vbNullString Or msPersonID = vbNullString Or msPersonPayerID = vbNullString Or sAuthCodeID = vbNullString Then Exit Function
		sPayerSetup = AltClmSendAuthRefPayerSetup(msPersonPayerID, msEncounterID, "")
		rs = New MITAREXTransType
		With rs
			.Init()
			.Trans = "select"
			If String.IsNullOrEmpty(sPayerSetup) Then
				.Table = ("encounter_payer ep, patient_encounter pe")
				If bReferralMode Then
					.Columns = "COUNT(ep.referral_nbr)"
					.Where = "WHERE ep.practice_id = '" & mcMisc.PracticeID & "' AND ep.person_id = '" & msPersonID & "' AND ep.person_payer_id = '" & msPersonPayerID & "' AND ep.enc_id = pe.enc_id AND ep.referral_nbr = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "' " & "AND ep.referral_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeID) & "' AND pe.billable_ind = 'Y'"

				Else
					.Columns = "COUNT(ep.precert_nbr)"
					.Where = "WHERE ep.practice_id = '" & mcMisc.PracticeID & "' AND ep.person_id = '" & msPersonID & "' AND ep.person_payer_id = '" & msPersonPayerID & "' AND ep.enc_id = pe.enc_id AND ep.precert_nbr = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "' " & "AND ep.auth_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeID) & "' AND pe.billable_ind = 'Y'"

				End If
			ElseIf Not String.IsNullOrEmpty(sPayerSetup) Then
				' With a payer setup, bEncMode still counts encounter_payer rows exactly as the
				' no-setup branch does, ignoring the per-charge COB columns.
				If bEncMode Then
					.Table = "encounter_payer ep, patient_encounter pe"
					If bReferralMode Then
						.Columns = "COUNT(ep.referral_nbr)"
						.Where = "WHERE ep.practice_id = '" & mcMisc.PracticeID & "' AND ep.person_id = '" & msPersonID & "' AND ep.person_payer_id = '" & msPersonPayerID & "' AND ep.enc_id = pe.enc_id AND ep.referral_nbr = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "' " & "AND ep.referral_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeID) & "' AND pe.billable_ind = 'Y'"

					Else
						.Columns = "COUNT(ep.precert_nbr)"
						.Where = "WHERE ep.practice_id = '" & mcMisc.PracticeID & "' AND ep.person_id = '" & msPersonID & "' AND ep.person_payer_id = '" & msPersonPayerID & "' AND ep.enc_id = pe.enc_id AND ep.precert_nbr = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "' " & "AND ep.auth_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeID) & "' AND pe.billable_ind = 'Y'"

					End If
				ElseIf Not bEncMode Then
					.Table = ("encounter_payer ep, patient_encounter pe, charges c")
					' COUNT(Distinct c.source_id) counts each encounter once, so an encounter with
					' three matching charges adds 1.
					If mAuthMode Then
						If bReferralMode Then
							.Columns = ("COUNT(Distinct c.source_id)")
							.Where = "WHERE ep.practice_id = '" & mcMisc.PracticeID & "' AND ep.person_id = '" & msPersonID & "' AND ep.person_payer_id = '" & msPersonPayerID & "' AND ep.enc_id = pe.enc_id AND " & "c.source_id = pe.enc_id AND ((ep.cob = 1 AND c.cob1_ref_code = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 2 AND c.cob2_ref_code = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 3 AND c.cob3_ref_code = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "')) " & "AND ((ep.cob = 1 AND c.cob1_ref_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeID) & "')  OR (ep.cob = 2 AND c.cob2_ref_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeID) & "')  OR (ep.cob = 3 AND c.cob3_ref_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeID) & "')) AND pe.billable_ind = 'Y' "
						Else
							.Columns = ("COUNT(Distinct c.source_id)")
							.Where = "WHERE ep.practice_id = '" & mcMisc.PracticeID & "' AND ep.person_id = '" & msPersonID & "' AND ep.person_payer_id = '" & msPersonPayerID & "' AND ep.enc_id = pe.enc_id AND " & "c.source_id = pe.enc_id AND ((ep.cob = 1 AND c.cob1_auth_code = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 2 AND c.cob2_auth_code = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 3 AND c.cob3_auth_code = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "')) " & "AND ((ep.cob = 1 AND c.cob1_auth_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeID) & "')  OR (ep.cob = 2 AND c.cob2_auth_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeID) & "')  OR (ep.cob = 3 AND c.cob3_auth_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeID) & "')) AND pe.billable_ind = 'Y' "
						End If
					Else
						If bReferralMode Then
							' Without mAuthMode, every matching charge row is counted, so an
							' encounter with three matching charges adds 3.
							.Columns = ("COUNT(c.cob1_ref_code)")
							.Where = "WHERE ep.practice_id = '" & mcMisc.PracticeID & "' AND ep.person_id = '" & msPersonID & "' AND ep.person_payer_id = '" & msPersonPayerID & "' AND ep.enc_id = pe.enc_id AND " & "c.source_id = pe.enc_id AND ((ep.cob = 1 AND c.cob1_ref_code = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 2 AND c.cob2_ref_code = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 3 AND c.cob3_ref_code = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "')) " & "AND ((ep.cob = 1 AND c.cob1_ref_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeID) & "')  OR (ep.cob = 2 AND c.cob2_ref_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeID) & "')  OR (ep.cob = 3 AND c.cob3_ref_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeID) & "')) AND pe.billable_ind = 'Y'"
						Else
							.Columns = ("COUNT(c.cob1_auth_code)")
							.Where = "WHERE ep.practice_id = '" & mcMisc.PracticeID & "' AND ep.person_id = '" & msPersonID & "' AND ep.person_payer_id = '" & msPersonPayerID & "' AND ep.enc_id = pe.enc_id AND " & "c.source_id = pe.enc_id AND ((ep.cob = 1 AND c.cob1_auth_code = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 2 AND c.cob2_auth_code = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 3 AND c.cob3_auth_code = '" & mcODBC.DBCheckSingleQuotes(sAuthCode) & "')) " & "AND ((ep.cob = 1 AND c.cob1_auth_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeID) & "')  OR (ep.cob = 2 AND c.cob2_auth_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeID) & "')  OR (ep.cob = 3 AND c.cob3_auth_code_id = '" & mcODBC.DBCheckSingleQuotes(sAuthCodeID) & "')) AND pe.billable_ind = 'Y'"
						End If
					End If
				End If

			End If
			' The count query returns a single row, and its column 1 holds the count as text.
			vRows = mcODBC.DBLoadArray(rs, aAuth, vCols, iCount, Nothing)

			If iCount < 1 Then
				GetNbrAuthCodeUsed = 0
			Else
				' CShort turns the count text into the result. A count above 32767 raises an
				' error, and the handler then returns 0.
				GetNbrAuthCodeUsed = CShort(Trim(aAuth(1, 1)))
			End If

		End With
UI_Exit:
		Erase aAuth
		Exit Function
UI_ErrorHandler:
		Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetNbrAuthCodeUsed")
		Resume UI_Exit
	End Function

	''' <summary>
	''' Shows the contract description for msPayerID under the current practice in lblPayer(5). The
	''' left outer join still returns a payer row when no contract_mstr row matches. There is no
	''' error handler, so failures reach the caller.
	''' </summary>
	Private Sub LoadContractName()
		Dim vResult As Short
		' moTrans is cleared first so that no control left in it from an earlier call is filled by
		' this query.
		System.Array.Clear(moTrans, 0, moTrans.Length)
		With mcTrans
			.Init()
			.Trans = ("Select")
			.Table = ("practice_payers pp LEFT OUTER JOIN contract_mstr cm ON pp.contract_id = cm.contract_id ")
			.Columns = ("description")
			.Where = "WHERE pp.practice_id = '" & mcMisc.PracticeID & "' and pp.payer_id = '" & msPayerID & "' "
			' Slot 1 of moTrans binds the first selected column, description, to the label that
			' DBTransSingle fills.
			moTrans(1) = lblPayer(5)
			' Capitalized formatting is requested only when the source application is VB6.
			If modInsurance.geSource = NXGNAVMOD.SourceApplication.VB6 Then
				.FormatCol(1) = TransTypeFormat.iCapitalized
			End If
		End With
		vResult = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
	End Sub

End Class
