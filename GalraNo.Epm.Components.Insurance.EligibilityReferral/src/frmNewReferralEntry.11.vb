' Persists a referral authorization for the form and supports related insurance actions.
' CreateAutomaticReferral generates a new auth_code_id. It prepares an insert into authorizations
' plus one insert per row of the CPT4 and diagnosis lists into auth_cpt4 and auth_icd9, and
' collects each generated SQL statement, with deletes that clear existing child rows, into one
' transaction set. It runs that set in a single DBExecManyTS call, then asks the playbook to
' refresh the certification grid. DeactivateInsurance marks one person_payer row inactive, and
' GetDemoHCPCS builds fixed sample benefit markup for each HCPCS code in the batch info.
#Region " Imports "

Imports System.Text
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.Insurance.Rts
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Odbc.MITAREXTransType
Imports GalraNo.Epm.Components.Playbook
#End Region

Partial Friend Class frmNewReferralEntry
	Inherits NGEPMBaseForm

#Region " Properties "

#End Region

#Region " Controls "

#End Region

#Region " Local Variables "

#End Region

#Region " Methods and Functions "

#Region " Methods and Functions "

	''' <summary>
	''' Reads certification dates, visit count, certification number and ids from form-level fields,
	''' the notes box and the two code lists. The generated auth_code_id links the parent
	''' authorizations row to every child row.
	''' </summary>
	Private Sub CreateAutomaticReferral(ByRef oBatchInfo As MITAREXBatchInfo)

		Dim nResult As Short
		Dim nCounter As Short
		Dim oTrans As MITAREXTransType
		Dim oTransTypes() As MITAREXTransTSType
		Dim vsTrans() As Object
		Dim auth_code_id As String = String.Empty
		Dim sbmsTrace As New System.Text.StringBuilder(String.Empty)

		' Any runtime error jumps to CatchAllError, which reports it with the last trace section
		' and then continues into CleanUp.
		On Error GoTo CatchAllError

		oTrans = New MITAREXTransType
		vsTrans = Nothing

		' A fresh GUID per call, so repeated calls create separate authorizations; the same value
		' keys the child deletes and inserts below.
		auth_code_id = mcODBC.CreateGUID()

		' Insert auth record
		sbmsTrace.Clear().Append("  Section :-  Preparing  insert transaction on authorizations")
		With oTrans
			.Init()
			.Trans = "insert"
			.Table = "authorizations"
			' Vars(n) pairs by position with the nth name in VarColumns: referral_nbr and
			' auth_code both receive msCertificationNbr, person_payer_id receives
			' msNetworkPayerID, and referral_ind is fixed to Y. Columns without a VarFormat keep
			' whatever format Init leaves.
			.VarColumns = "start_date, end_date, encounters, provider_id, description, referral_nbr, auth_code_id, practice_id, insured_person_id, payer_id, person_id, person_payer_id, referral_ind, auth_code"
			.Vars(1) = msCertIssueDate
			.VarFormat(1) = TransTypeFormat.TRANS_TYPE_FORMAT_DATE_8
			.Vars(2) = msCertExpireDate
			.VarFormat(2) = TransTypeFormat.TRANS_TYPE_FORMAT_DATE_8
			.Vars(3) = msNbrVisits
			.VarFormat(3) = TransTypeFormat.TRANS_TYPE_FORMAT_NUMERIC
			.Vars(4) = oBatchInfo.ResourceID
			.VarFormat(4) = TransTypeFormat.TRANS_TYPE_FORMAT_STRING
			.Vars(5) = txtNotes.Text
			.Vars(6) = msCertificationNbr
			.Vars(7) = auth_code_id
			.VarFormat(7) = TransTypeFormat.TRANS_TYPE_FORMAT_STRING
			.Vars(8) = mcMisc.PracticeID
			.Vars(9) = oBatchInfo.InsuredPersonID
			.Vars(10) = msPayerID
			.Vars(11) = msPersonID
			.Vars(12) = msNetworkPayerID
			.Vars(13) = "Y"
			.Vars(14) = msCertificationNbr
			.GenSQL = -1
			.Signature = SignatureFormat.TSSQL_SIGNATURE_ON
		End With

		'' Execute insert transaction set.
		sbmsTrace.Clear().Append("  Section :-  Processing  insert transaction on authorizations")

		' After this call the statement text in oTrans.Sql is copied into the transaction set, so
		' the copy must happen before oTrans is re-initialised for the child rows.
		nResult = mcMisc.Process(mcODBC.DBTransSingle(vsTrans, oTrans, Nothing))

		' ReDim (1) gives indices 0 and 1, and entries are added at UBound upward, so index 0 is
		' not assigned here. Example: two CPT4 rows and one diagnosis put the authorization at 1,
		' the cpt delete at 2, cpt inserts at 3 and 4, the icd delete at 5 and the icd insert at
		' 6.
		ReDim oTransTypes(1)

		oTransTypes(UBound(oTransTypes)) = New MITAREXTransTSType

		oTransTypes(UBound(oTransTypes)).Sql = oTrans.Sql
		' Copied statements carry signature off, while the transaction object that produced them
		' was built with signature on.
		oTransTypes(UBound(oTransTypes)).Signature = SignatureFormat.TSSQL_SIGNATURE_OFF

		ReDim Preserve oTransTypes(UBound(oTransTypes) + 1)
		oTransTypes(UBound(oTransTypes)) = New MITAREXTransTSType

		' Clears existing CPT4 rows for this practice and authorization ahead of the inserts that
		' follow in the set; single quotes are doubled so the values fit inside the SQL literals.
		oTransTypes(UBound(oTransTypes)).Sql = "delete from auth_cpt4 where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and auth_code_id = '" & Replace(auth_code_id, "'", "''") & "'"

		' A ListCount of zero skips the loop, leaving only the auth_cpt4 delete in the set.
		For nCounter = 0 To lstCPT4.ListCount - 1

			With oTrans
				.Init()
				.Trans = "insert"
				.Table = "auth_cpt4"
				.VarColumns = "auth_code_id, from_cpt4_code_id, to_cpt4_code_id, practice_id, rendering_id, number_of_units"
				.Vars(1) = auth_code_id
				' The from and to codes both take the same trimmed first column, so each row
				' covers a single code, and number_of_units is always 1.
				.Vars(2) = Trim(lstCPT4.TextMatrix(nCounter, 0, Nothing))
				.Vars(3) = Trim(lstCPT4.TextMatrix(nCounter, 0, Nothing))
				.Vars(4) = mcMisc.PracticeID
				.Vars(5) = oBatchInfo.ResourceID
				.VarFormat(5) = TransTypeFormat.TRANS_TYPE_FORMAT_STRING
				.Vars(6) = 1
				.VarFormat(6) = TransTypeFormat.TRANS_TYPE_FORMAT_NUMERIC
				.GenSQL = -1
				.Signature = SignatureFormat.TSSQL_SIGNATURE_ON
			End With


			sbmsTrace.Clear().Append("  Section :-  Processing  insert transaction on auth_cpt4")

			nResult = mcMisc.Process(mcODBC.DBTransSingle(vsTrans, oTrans, Nothing))

			ReDim Preserve oTransTypes(UBound(oTransTypes) + 1)
			oTransTypes(UBound(oTransTypes)) = New MITAREXTransTSType
			oTransTypes(UBound(oTransTypes)).Sql = oTrans.Sql
			oTransTypes(UBound(oTransTypes)).Signature = SignatureFormat.TSSQL_SIGNATURE_OFF

		Next nCounter

		' Same pattern as the CPT4 block: delete existing diagnosis rows, then add one insert per
		' lstReqDiags row, each appended after the previous statements.
		ReDim Preserve oTransTypes(UBound(oTransTypes) + 1)
		oTransTypes(UBound(oTransTypes)) = New MITAREXTransTSType
		oTransTypes(UBound(oTransTypes)).Sql = "delete from auth_icd9 where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and auth_code_id = '" & Replace(auth_code_id, "'", "''") & "'"

		For nCounter = 0 To lstReqDiags.ListCount - 1
			With oTrans
				.Init()
				.Trans = "insert"
				.Table = "auth_icd9"
				.VarColumns = "auth_code_id, from_icd9_code_id, to_icd9_code_id, practice_id"
				.Vars(1) = auth_code_id
				.Vars(2) = Trim(lstReqDiags.TextMatrix(nCounter, 0, Nothing))
				.Vars(3) = Trim(lstReqDiags.TextMatrix(nCounter, 0, Nothing))
				.Vars(4) = mcMisc.PracticeID
				.GenSQL = -1
				.Signature = SignatureFormat.TSSQL_SIGNATURE_ON
			End With

			sbmsTrace.Clear().Append("  Section :-  Processing  insert transaction on auth_icd9")

			nResult = mcMisc.Process(mcODBC.DBTransSingle(vsTrans, oTrans, Nothing))


			ReDim Preserve oTransTypes(UBound(oTransTypes) + 1)
			oTransTypes(UBound(oTransTypes)) = New MITAREXTransTSType
			oTransTypes(UBound(oTransTypes)).Sql = oTrans.Sql
			oTransTypes(UBound(oTransTypes)).Signature = SignatureFormat.TSSQL_SIGNATURE_OFF
		Next nCounter

		sbmsTrace.Clear().Append("  Section :-  Processing  many transactions")
		' Runs the whole ordered set in one call, after the individual DBTransSingle calls above.
		nResult = mcMisc.Process(mcODBC.DBExecManyTS(oTransTypes, False, False))

		' The grid refresh message is posted only when this result differs from 9; results of the
		' earlier calls are overwritten and not checked.
		If nResult <> 9 Then
			mcPlaybook.MMPostMessage(QBCalls.PB_UPDATE_CERT_NBR_GRID, Me, msPersonID, oBatchInfo.InsuredPersonID, msPayerID, msNetworkPayerID)
		End If

' Reached both after normal completion and after the error handler, so ReRaiseError runs on both
' paths.
CleanUp:

		oTrans = Nothing
		vsTrans = Nothing
		mcMisc.ReRaiseError()
		Exit Sub

CatchAllError:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateAutomaticReferral" & sbmsTrace.ToString())
		GoTo CleanUp

	End Sub

	''' <summary>
	''' Sets active_ind to N on the person_payer row whose id is msNetworkPayerID, the same id
	''' CreateAutomaticReferral writes to authorizations.person_payer_id. Uses a single update with
	''' no collected transaction set.
	''' </summary>
	Private Sub DeactivateInsurance()

		Dim oTrans As MITAREXTransType
		Dim nResult As Short
		Dim vsTrans() As Object
		Dim sbmsTrace As New System.Text.StringBuilder(String.Empty)

		On Error GoTo CatchAllError

		oTrans = New MITAREXTransType
		vsTrans = Nothing


		sbmsTrace.Clear().Append("  Section :-  Preparing  insert transaction on auth_icd9")
		With oTrans
			.Init()
			.Trans = "update"
			.Table = "person_payer"
			.Where = "WHERE person_payer_id = '" & Replace(msNetworkPayerID, "'", "''") & "'"
			.VarColumns = "active_ind"
			.Vars(1) = "N"
			.Signature = SignatureFormat.TSSQL_SIGNATURE_ON
		End With

		' Execute insert transaction set.
		sbmsTrace.Clear().Append("  Section :-  Processing  insert transaction on auth_icd9")
		nResult = mcMisc.Process(mcODBC.DBTransSingle(vsTrans, oTrans, Nothing))

CleanUp:

		oTrans = Nothing
		vsTrans = Nothing
		mcMisc.ReRaiseError()
		Exit Sub

CatchAllError:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "DeactivateInsurance" & sbmsTrace.ToString())
		GoTo CleanUp

	End Sub

	''' <summary>
	''' Returns an INFO_HEADING block with three INFO_LOOP entries (co-insurance percent, deductible
	''' amount, benefit description) for each HCPCS code in oBatchInfo.Seg2110C_EQ; every value
	''' except SERVICE_ID is fixed text.
	''' </summary>
	Private Function GetDemoHCPCS(ByRef oBatchInfo As MITAREXBatchInfo) As String

		Dim vMsg As String

		vMsg = ""
		vMsg = vMsg & "<INFO_HEADING>HCPCS Codes"

		Dim nHCPCS As Short

		' Reads Seg2110C_EQ(1) through (99) and stops at the first Nothing, so codes after a gap
		' are ignored. If entry 1 is Nothing, the result is only the heading text inside the
		' INFO_HEADING tags.
		For nHCPCS = 0 To 98
			If Not IsNothing(oBatchInfo.Seg2110C_EQ(nHCPCS + 1)) Then
				vMsg = vMsg & "<INFO_LOOP>"
				vMsg = vMsg & "<HEADING>HCPCS Codes</HEADING>"
				vMsg = vMsg & "<INDEX>73</INDEX>"
				vMsg = vMsg & "<INFORMATION_TYPE>A</INFORMATION_TYPE>"
				vMsg = vMsg & "<INFORMATION_TYPE_VALUE>Co-Insurance</INFORMATION_TYPE_VALUE>"
				vMsg = vMsg & "<INSURANCE_TYPE>MB</INSURANCE_TYPE>"
				vMsg = vMsg & "<INSURANCE_TYPE_VALUE>Medicare Part B</INSURANCE_TYPE_VALUE>"
				vMsg = vMsg & "<TIME_PERIOD_QUALIFIER>27</TIME_PERIOD_QUALIFIER>"
				vMsg = vMsg & "<TIME_PERIOD_VALUE>Visit</TIME_PERIOD_VALUE>"
				vMsg = vMsg & "<PERCENT>20</PERCENT>"
				vMsg = vMsg & "<SERVICE_ID_QUALIFIER>HC</SERVICE_ID_QUALIFIER>"
				vMsg = vMsg & "<SERVICE_ID_QUALIFIER_VALUE>HCPCS Codes</SERVICE_ID_QUALIFIER_VALUE>"
				vMsg = vMsg & "<SERVICE_ID>"
				vMsg = vMsg & oBatchInfo.Seg2110C_EQ(nHCPCS + 1)
				vMsg = vMsg & "</SERVICE_ID>"
				vMsg = vMsg & "<DTP_LOOP>"
				vMsg = vMsg & "<DTP_QUALIFIER>292</DTP_QUALIFIER>"
				vMsg = vMsg & "<DTP_QUALIFIER_VALUE>Benefit Date</DTP_QUALIFIER_VALUE>"
				vMsg = vMsg & "<DTP_FORMAT>RD8</DTP_FORMAT>"
				vMsg = vMsg & "<DTP_VALUE>20140101-20141231</DTP_VALUE>"
				vMsg = vMsg & "</DTP_LOOP>"
				vMsg = vMsg & "</INFO_LOOP>"


				' Differs from the first block in INDEX, information type and time period, and
				' carries MONETARY_AMOUNT instead of PERCENT.
				vMsg = vMsg & "<INFO_LOOP>"
				vMsg = vMsg & "<HEADING>HCPCS Codes</HEADING>"
				vMsg = vMsg & "<INDEX>69</INDEX>"
				vMsg = vMsg & "<INFORMATION_TYPE>C</INFORMATION_TYPE>"
				vMsg = vMsg & "<INFORMATION_TYPE_VALUE>Deductible</INFORMATION_TYPE_VALUE>"
				vMsg = vMsg & "<INSURANCE_TYPE>MB</INSURANCE_TYPE>"
				vMsg = vMsg & "<INSURANCE_TYPE_VALUE>Medicare Part B</INSURANCE_TYPE_VALUE>"
				vMsg = vMsg & "<TIME_PERIOD_QUALIFIER>23</TIME_PERIOD_QUALIFIER>"
				vMsg = vMsg & "<TIME_PERIOD_VALUE>Calendar Year</TIME_PERIOD_VALUE>"
				vMsg = vMsg & "<MONETARY_AMOUNT>0</MONETARY_AMOUNT>"
				vMsg = vMsg & "<SERVICE_ID_QUALIFIER>HC</SERVICE_ID_QUALIFIER>"
				vMsg = vMsg & "<SERVICE_ID_QUALIFIER_VALUE>HCPCS Codes</SERVICE_ID_QUALIFIER_VALUE>"
				vMsg = vMsg & "<SERVICE_ID>"
				vMsg = vMsg & oBatchInfo.Seg2110C_EQ(nHCPCS + 1)
				vMsg = vMsg & "</SERVICE_ID>"
				vMsg = vMsg & "<DTP_LOOP>"
				vMsg = vMsg & "<DTP_QUALIFIER>292</DTP_QUALIFIER>"
				vMsg = vMsg & "<DTP_QUALIFIER_VALUE>Benefit Date</DTP_QUALIFIER_VALUE>"
				vMsg = vMsg & "<DTP_FORMAT>RD8</DTP_FORMAT>"
				vMsg = vMsg & "<DTP_VALUE>20140101-20141231</DTP_VALUE>"
				vMsg = vMsg & "</DTP_LOOP>"
				vMsg = vMsg & "</INFO_LOOP>"

				' Has no time period and uses a single-date D8 DTP instead of a range.
				vMsg = vMsg & "<INFO_LOOP>"
				vMsg = vMsg & "<HEADING>HCPCS Codes</HEADING>"
				vMsg = vMsg & "<INDEX>77</INDEX>"
				vMsg = vMsg & "<INFORMATION_TYPE>D</INFORMATION_TYPE>"
				vMsg = vMsg & "<INFORMATION_TYPE_VALUE>Benefit Description</INFORMATION_TYPE_VALUE>"
				vMsg = vMsg & "<INSURANCE_TYPE>MB</INSURANCE_TYPE>"
				vMsg = vMsg & "<INSURANCE_TYPE_VALUE>Medicare Part B</INSURANCE_TYPE_VALUE>"
				vMsg = vMsg & "<SERVICE_ID_QUALIFIER>HC</SERVICE_ID_QUALIFIER>"
				vMsg = vMsg & "<SERVICE_ID_QUALIFIER_VALUE>HCPCS Codes</SERVICE_ID_QUALIFIER_VALUE>"
				vMsg = vMsg & "<SERVICE_ID>"
				vMsg = vMsg & oBatchInfo.Seg2110C_EQ(nHCPCS + 1)
				vMsg = vMsg & "</SERVICE_ID>"
				vMsg = vMsg & "<DTP_LOOP>"
				vMsg = vMsg & "<DTP_QUALIFIER>348</DTP_QUALIFIER>"
				vMsg = vMsg & "<DTP_QUALIFIER_VALUE>Benefit Begin Date</DTP_QUALIFIER_VALUE>"
				vMsg = vMsg & "<DTP_FORMAT>D8</DTP_FORMAT>"
				vMsg = vMsg & "<DTP_VALUE>20010701</DTP_VALUE>"
				vMsg = vMsg & "</DTP_LOOP>"
				vMsg = vMsg & "</INFO_LOOP>"
			Else
				Exit For
			End If
		Next
		' Closes the heading opened before the loop whether or not any codes were found.
		vMsg = vMsg & "</INFO_HEADING>"
		GetDemoHCPCS = vMsg

	End Function

#End Region

#End Region

End Class
