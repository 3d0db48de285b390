#Region "Imports"

Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Shared.Licensing
Imports GalraNo.Epm.App
Imports GalraNo.Shared.Insurance
Imports GalraNo.Shared.PersonLookup
Imports GalraNo.Epm.Components.SignificantEvents

Imports GalraNo.Shared.CMN

#End Region

Partial Friend Class frmEncounterPayer
	Inherits System.Windows.Forms.Form

#Region "Variable Declarations"

#Region "Constants Declarations"

	Private Enum SQLCallTypes
		ngLoadPatientName = 1
		ngLoadList
		ngIsFirstEncounter
		ngLoadLastInsurance
		ngLoadActiveInsurances
		ngAllRelations
		ngUpdatePersonPayer
		ngCheckPreList
		ngVerifyUB92Payer
	End Enum

	Private Enum PayersListColumns
		ngPayerCol = 0
		ngInsPersonIDCol
		ngPersonPayerIDCol
		ngPayerHidden1Col
		ngPayerHidden2Col
		ngPayerHidden3Col
		ngPayerNameCol
		''' <summary>
		''' The explicit 9 skips columns 7 and 8 in the payers list.
		''' </summary>
		ngInsNameCol = 9
		ngInsRelationshipCol
	End Enum

	Private Enum RelationsColumns
		ngDOB = 1
		ngPolicyNbr
		ngPolicyEffDate
		ngPolicyExpDate
		ngCardId
		ngCardDate
		ngDetail2
		ngmedicalcovind
		ngdentalcovind
		ngprescovind
		ngeyecovind
		ngworkcompcovind
		nginscardfname
		nginscardmname
		nginscardlname
		nginscardsuffix
		ngoverridedob
		ngrtsoverride
		ngMSPCode
		ngTPLCode
		ngPlanCode
		ngBenefitID
		ngFinancialID
		ngAuthCode
		ngAuthEffDate
		ngAuthExpDate
		ngAuthCodeId
		ngAuthInd
		ngRefCode
		ngRefEffDate
		ngRefExpDate
		ngRefCodeId
		ngRefInd
		ngInquiryType
		ngEligSubmitNbr
		ngEligReqDate
		ngEligStatus
	End Enum

	' ZENREROInsurance.Status after a cancelled maintenance (the 3006 its form sets on cancel).
	Private Const INSSTAT_CANCEL As Short = 3006

	' Another version's relations list columns and the insurance maintenance tabs lstRelations_ItemClick
	' opens for them. This version's list (RelationsColumns) has none of these columns and
	' ZENREROInsurance.RelationsColumns none of these tabs, so they take numbers no column has.
	Private Const SubscriberName As Short = 13902
	Private Const InsurancePriority As Short = 13903
	Private Const EffectiveDate As Short = 13904
	Private Const Classification As Short = 13905
	Private Const PayNetEDIPayer As Short = 13906
	Private Const ProviderNumber As Short = 13907
	Private Const IDDate As Short = 13908
	Private Const BillTo As Short = 13909
	Private Const ngInsuredRelationsTab As Integer = 13910
	Private Const ngInsurancePriority As Integer = 13911
	Private Const ngEffDates As Integer = 13912
	Private Const ngClassificationTab As Integer = 13913
	Private Const ngPayNetEDIPayerTab As Integer = 13914
	Private Const ngProviderNumberTab As Integer = 13915
	Private Const ngID_Tab As Integer = 13916
	Private Const ngInsuredOtherDemosTab As Integer = 13917

	' Another version's names for the relations list columns (frmEncounterPayer.7 sets them up). The
	' titled ones are the columns SQL(ngAllRelations) fills as RelationsColumns: the name, policy number
	' and the marker columns 5, 7, 22, 28, 33 and 35 (card, detail, benefit, auth, referral, eligibility).
	' The rest are the hidden columns, by meaning where RelationsColumns has one.
	Private Enum eRelColumns
		payer = 0
		birth_date = RelationsColumns.ngDOB
		group_nbr = RelationsColumns.ngPolicyNbr
		start_date = RelationsColumns.ngPolicyEffDate
		end_date = RelationsColumns.ngPolicyExpDate
		person_id = RelationsColumns.ngCardId
		detailDescription = RelationsColumns.ngCardDate
		error_message = RelationsColumns.ngDetail2
		person_payer_id = RelationsColumns.ngmedicalcovind
		client_nbr = RelationsColumns.ngdentalcovind
		payr_line_cnt = RelationsColumns.ngprescovind
		address_line_cnt = RelationsColumns.ngeyecovind
		patient_relationship = RelationsColumns.ngworkcompcovind
		first_name = RelationsColumns.nginscardfname
		middle_initial = RelationsColumns.nginscardmname
		last_name = RelationsColumns.nginscardlname
		suborder = RelationsColumns.nginscardsuffix
		social_security_nbr = RelationsColumns.ngoverridedob
		insured_street_line1 = RelationsColumns.ngrtsoverride
		insured_street_line2 = RelationsColumns.ngMSPCode
		insured_street_line3 = RelationsColumns.ngTPLCode
		insured_street_line4 = RelationsColumns.ngPlanCode
		BENEFIT_DESCR = RelationsColumns.ngBenefitID
		financial_cls = RelationsColumns.ngFinancialID
		insured_city = RelationsColumns.ngAuthCode
		insured_state = RelationsColumns.ngAuthEffDate
		insured_zipcode = RelationsColumns.ngAuthExpDate
		insured_phone_nbr = RelationsColumns.ngAuthCodeId
		PAYER_AUTH = RelationsColumns.ngAuthInd
		person_insured_id = RelationsColumns.ngRefCode
		group_name = RelationsColumns.ngRefEffDate
		insured_sex = RelationsColumns.ngRefExpDate
		insured_employer = RelationsColumns.ngRefCodeId
		PAYER_REFER = RelationsColumns.ngRefInd
		insured_employer_phone = RelationsColumns.ngInquiryType
		eVerify = RelationsColumns.ngEligSubmitNbr
		payer_type = RelationsColumns.ngEligReqDate
		authoritative_party = RelationsColumns.ngEligStatus
	End Enum

	' The payers list columns in the order the Add button fills a row (frmEncounterPayer): payer id, person
	' id, person payer id, three empty, the payer text, insured name, relationship, then the copay.
	Private Enum ePayerColumns
		transType = 0
		transId
		transNew
		transSave
		tableRef
		DR
		PayerName
		InsuredName
		patRelationship
		PrimaryKey
	End Enum

	' The significant events list columns as GetSigEvents fills them (row text, then cells 1 to 5).
	Private Enum SigEvCols
		tranType = 0
		createdate
		description
		user
		prevalue
		postValue
	End Enum

	Private Enum SQLDataColumns
		PAYER_PersonID = 1
		PAYER_LNAME
		PAYER_FNAME
		PAYER_MNAME
		PAYER_RELAT
		Payer
		PAYER_NAME
		Exp_Date
		emp_id
		EMP_NAME
		PERSON_FLAG
		COB
		EMP_PAYER_ID
		DOB
		POLICY_NBR
		POLCIY_EFF_DATE
		NEW_EMP_INS_IND
		INS_CARD_IND
		LAST_CARD_SCAN_DATE
		MEDICAL_COV_IND
		DENTAL_COV_IND
		PRES_COV_IND
		EYE_COV_IND
		WORK_COV_IND
		INS_CARD_F_NAME
		INS_CARD_M_NAME
		INS_CARD_L_NAME
		INS_CARD_SUFFIX
		OVERRIDE_DOB
		RTS_OVERRIDE
		MSP_CODE
		TPL_CODE
		PLAN_CODE
		BENEFIT_IND
		FINANCIAL_IND
		''' <summary>
		''' The explicit 37 leaves position 36 without a name; these values must stay in step with
		''' the query's column order.
		''' </summary>
		AUTH_CODE = 37
		AUTH_EFF_DATE
		AUTH_EXP_DATE
		AUTH_CODE_ID
		AUTH_IND
		REF_CODE
		REF_EFF_DATE
		REF_EXP_DATE
		REF_CODE_ID
		REF_IND
		INQUIRY_TYPE
		SUBMIT_NBR
		ELIG_REQ_DATE
		ELIG_STATUS

	End Enum

#End Region

#Region "Module Level Variable Declarations"

#End Region

#End Region

#Region "Controls and Forms Events"

#Region "EPMComponents events"

#Region "Report Selected"
#End Region

#Region "List box events"

	''' <summary>
	''' Any leave, move or mouse-out on the lists or form hides the tooltip panel so it never stays
	''' over stale content.
	''' </summary>
	Private Sub lstRelations_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstRelations.Leave
		pnlToolTip.Visible = False
	End Sub

	Private Sub lstRelations_LBColumnSize(ByVal sender As Object) Handles lstRelations.LBColumnSize
		' Column widths changed, so the preferences need saving and the horizontal scroll extent
		' must be recomputed.
		mbColumnPreferencesDirty = True
		mclstRelations.RecalcHorizontalExtent()
	End Sub

	Private Sub lstPayers_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstPayers.MouseMove
		pnlToolTip.Visible = False
	End Sub

	Private Sub lstSigEvents_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstSigEvents.MouseMove
		pnlToolTip.Visible = False
	End Sub

	Private Sub lstPayers_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstPayers.MouseLeave
		pnlToolTip.Visible = False
	End Sub

	Private Sub lstSigEvents_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSigEvents.MouseLeave
		pnlToolTip.Visible = False
	End Sub

	Private Sub lstRelations_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstRelations.MouseLeave
		pnlToolTip.Visible = False
	End Sub

	Private Sub frmEncounterPayer_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
		pnlToolTip.Visible = False
	End Sub

	Private Sub frmEncounterPayer_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
		pnlToolTip.Visible = False
	End Sub


#End Region

#End Region

#End Region

#Region "Functions and Subs"

#Region "Private Subroutines and Functions"

	Private Function GetNbrUnitsUsed(ByRef sFromCPT4 As String, ByRef sThruCPT4 As String, ByRef sRenderingID As String, ByRef iUnits As Short, ByRef sAuthCode As String, ByVal sPersonPayerID As String) As Short
		'------------------------------------------------------------
		' Purpose:	This function uses the passed info to  retrieve
		'			the number of units used on other encounters
		' Inputs:	sFromCPT4 - First Procedure Code in authorization
		'			sThruCPT4 - Last Procedure Code in authorization
		'			sRenderingID - Provider ID from authorization
		'			iUnits - Authorized Units from authorization
		'			sAuthCode - Authorization Number
		' Return:	Units Used - short
		'			no records found - short
		'------------------------------------------------------------
		Dim Trans As GalraNo.Epm.Components.Odbc.MITAREXTransType
		Dim sData(,) As String
		Dim sTempArray(,) As String
		Dim iDataRows As Short
		Dim iTempRows As Short
		Dim iNumOfEnc As Short
		Dim iNumOfCharges As Integer
		Dim iNumOfTempCharges As Integer
		Dim iCount As Short
		Dim iChargeIndex As Short
		Dim iChargeCount As Short

		On Error GoTo HandleErr   'this traps is for system errors

		' Preset to 0 so the no-encounter and error paths both return zero used units.
		GetNbrUnitsUsed = 0
		' An empty thru code makes the range a single procedure code.
		If sThruCPT4 = vbNullString Then sThruCPT4 = sFromCPT4

		Trans = New Epm.Components.Odbc.MITAREXTransType
		With Trans
			.Init()
			.Trans = "select"
			.Table = "encounter_payer"
			.Columns = "enc_id"
			' Single quotes are doubled so each value stays inside its SQL string literal.
			.Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_id = '" & Replace(msPersonID, "'", "''") & "' and  person_payer_id = '" & Replace(sPersonPayerID, "'", "''") & "' and precert_nbr = '" & Replace(sAuthCode, "'", "''") & "'"
		End With

		' The loop bound is the row count returned in iNumOfCharges, not the function's return
		' value; sData is indexed (column, row) from 1.
		iNumOfEnc = gcODBC.DBLoadArray(Trans, sData, iDataRows, iNumOfCharges)

		' No encounters carry this authorization, so no units have been used.
		If iNumOfCharges < 1 Then GoTo HandleErrExit
		iChargeCount = 0

		For iCount = 1 To iNumOfCharges
			'setup transaction type
			With Trans
				.Init()
				.Trans = "select"
				.Table = "charges"
				.Columns = "cpt4_code_id, rendering_id, quantity"
				.Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_id = '" & Replace(msPersonID, "'", "''") & "' and  source_id = '" & Replace(sData(1, iCount), "'", "''") & "'"
			End With

			iNumOfEnc = gcODBC.DBLoadArray(Trans, sTempArray, iTempRows, iNumOfTempCharges)
			For iChargeIndex = 1 To iNumOfTempCharges
				' CPT4 codes are compared as strings, so the range is lexical; "99213" falls
				' between "99201" and "99215". A blank rendering ID matches charges from any
				' provider.
				If sTempArray(1, iChargeIndex) >= sFromCPT4 And sTempArray(1, iChargeIndex) <= sThruCPT4 AndAlso
					(sTempArray(2, iChargeIndex) = sRenderingID Or Trim(sRenderingID) = vbNullString) Then
					' A quantity that is not numeric or overflows Short raises an error, so the
					' function returns the 0 set at the start.
					iChargeCount = iChargeCount + CShort(sTempArray(3, iChargeIndex))
				End If
			Next iChargeIndex
		Next iCount

		' Capping at the authorized units keeps the remaining count from going negative; with 10
		' authorized and 12 billed, this returns 10.
		If iChargeCount > iUnits Then
			GetNbrUnitsUsed = iUnits
		Else
			GetNbrUnitsUsed = iChargeCount
		End If

HandleErrExit:
		sData = Nothing
		sTempArray = Nothing
		Trans = Nothing
		Exit Function

HandleErr:
		gcMisc.MMErrorMsg(Err(), TypeName(Me), "GetNbrUnitsUsed")

		GoTo HandleErrExit
	End Function

#End Region

#End Region
End Class
