' Loads, shows and saves one person's insurance (person payer) record on frmAMIns through one SQL
' method that branches on an SQLCallTypes mode. The read modes bind form controls by position into
' the shared moTrans array, describe the query on mcTrans, run it through mcODBC, and then use the
' returned Vars values to show, hide and place plan-specific fields. The write modes build
' stored-procedure calls or raw SQL in an aTS_List batch and run it with DBExecManyTS. Form-level
' fields carry state between modes: msPersonID, msPayerID and msPersonPayerID key every query, and
' the save modes send msClaimType, msInsType, msMstrPayerName and msEmpID, which the select modes
' fill. The card insert, card update and person-payer select modes end by calling SQL again to
' reload the card list, and any mode not handled here goes to SQLActivateDate.
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Scanner

Partial Friend Class frmAMIns
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Single entry point for the form's data work, with eMode choosing one branch. Every branch
    ''' reuses the form-wide mcTrans and moTrans instead of creating its own, so each branch clears
    ''' moTrans and calls Init before it binds anything. Branches that must refresh the card list
    ''' call SQL again with ngSQLGetInsCard. Control always reaches the cleanup after End Select,
    ''' including the early Exit Select taken when the user declines a duplicate insert.
    ''' </summary>
    Private Sub SQL(ByRef eMode As SQLCallTypes)
        ' Batch handed to DBExecManyTS by the write branches. Each branch ReDims it and fills it
        ' from index 1 upward, leaving index 0 unset.
        Dim aTS_List() As MITAREXTransTSType
        ' Two-dimensional result of DBLoadArray, read as sIDs(column, row) with both indexes
        ' starting at 1, so sIDs(3, 1) is the third selected column of the first row. Several
        ' branches and loops reuse it, so a read only holds the values from the most recent load.
        Dim sIDs(,) As String
        Dim aTemp(,) As String
        Dim bIsAuthCpt4Empty As Boolean
        Dim mcClaimMisc As MITAREXClaimMisc
        Dim mcScanner As MITAREXScanner
        ' Separate query description for the auth_cpt4 lookups, so the per-row loads inside the
        ' authorization and referral loops leave mcTrans as it is.
        Dim mcAuth_Cpt4 As New MITAREXTransType
        mcClaimMisc = New MITAREXClaimMisc
        Dim sSQL As String
        Dim nResult As MsgBoxResult
        Dim iCopayCode As Short
        Dim nNbr As Integer
        Dim nError As Integer
        Dim nRow As Integer
        Dim nColumn As Short
        Dim nMethod As Short
        Dim sError As String
        Dim sTemp As String
        Dim nUnitsUsed As Short
        Dim sValue As String
        ' Declared outside the loops. A row whose encounters value matches neither branch in the
        ' authorization or referral loop therefore reuses the value left by the previous row, and
        ' the first row starts from False.
        Dim bAllUnitsUsed As Boolean = False
        bIsAuthCpt4Empty = False
        Dim nElibCnt As Integer, nFinCnt As Integer
        Dim nCnt As Integer
        Dim sCopayExempt As String
        Dim aEligData(,) As String
        Dim aFinData(,) As String
        Dim sBnftint As String
        Dim nTempRow As Integer
        Dim nCnt2, nTmpLen As Integer
        Dim sTempOutputData As String


        Select Case eMode

            Case SQLCallTypes.ngSQLLoadInfo
                '   Load the patients name & social security number
                Array.Clear(moTrans, 0, moTrans.Length)
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "person"
                    ' The numbering treats the three name columns, shown through FormatCol(1), as
                    ' one position, so the SSN is position 2, matching lblPatSSN in moTrans(2).
                    ' ssn is also listed in VarColumns, so it comes back in Vars(1) and is kept in
                    ' msSSN below.
                    .Columns = "first_name,middle_name,last_name,ssn"
                    .VarColumns = "ssn"
                    .Where = "where person_id = '" & msPersonID & "'"
                    ' The patient application and the other callers get different name and SSN
                    ' formats for the same columns.
                    If geSource = SourceApplication.APP_PATIENT Then
                        .FormatCol(1) = TransTypeFormat.COLUMN_NAME_2CHAR_SN
                        .FormatCol(2) = TransTypeFormat.COLUMN_SSN_F
                    Else
                        .FormatCol(1) = TransTypeFormat.mmFormatFullName
                        .FormatCol(2) = TransTypeFormat.mmFormatSSNUM
                    End If
                    moTrans(1) = lblPatName
                    moTrans(2) = lblPatSSN
                End With
                nError = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                msSSN = mcTrans.Vars(1)

                'Logic to retrieve patient policy number
                If msPatientPersonID <> vbNullString And msPatientPersonID <> msPersonID Then
                    ' Reached only when a separate patient is set and differs from msPersonID. For
                    ' example, msPatientPersonID 'B' with msPersonID 'A' enters; 'A' with 'A', or
                    ' an empty patient, skips both override lookups.
                    Array.Clear(moTrans, 0, moTrans.Length)
                    With mcTrans
                        .Init()
                        .Table = "person_payers_pat_pol_nbrs"
                        .Columns = "patient_policy_nbr"
                        moTrans(1) = txtOverridePolNbr
                        ' No .Trans is set, so this binding only passes the override policy box to
                        ' DBSetMaxLengths. Its value comes from the select just below when a
                        ' person payer exists.
                        nError = mcMisc.Process(mcODBC.DBSetMaxLengths(moTrans, mcTrans))
                    End With

                    ' A record that has not been saved yet has no msPersonPayerID, so nothing is
                    ' selected and the override fields keep their current contents.
                    If (msPersonPayerID <> vbNullString) Then
                        Array.Clear(moTrans, 0, moTrans.Length)
                        With mcTrans
                            .Init()
                            .Trans = "Select"
                            .Table = "person_payers_pat_pol_nbrs"
                            .Columns = "patient_policy_nbr"
                            ' patient_copay_amt comes back through Vars(1) in money format and is
                            ' written by hand to whichever copay control is in use. mbMultiCopay
                            ' decides between the combo and the text box throughout this method.
                            .VarColumns = " patient_copay_amt"
                            .Where = "WHERE person_id = '" & msPatientPersonID _
                                        & "' and payer_id = '" & msPayerID _
                                        & " ' and person_payer_id = '" & msPersonPayerID & "' "
                            moTrans(1) = txtOverridePolNbr
                            .VarFormat(1) = TransTypeFormat.mmFormatMoney
                            nError = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                            If mbMultiCopay Then
                                cboOverridePatCopay.Text = mcTrans.Vars(1)
                            Else
                                txtOverridePatCopay.Text = mcTrans.Vars(1)
                            End If
                        End With
                    End If
                End If

                Array.Clear(moTrans, 0, moTrans.Length)
                With mcTrans
                    .Init()
                    .Table = "person_payer"
                    ' These bindings are used only by DBSetMaxLengths: no .Trans or .Where is set,
                    ' so no row is read here. The values are loaded later by
                    ' ngSQLSelectPersonPayers, which binds the same controls in a different order
                    ' and adds extra columns.
                    .Columns = "payer_name, plan_nbr, group_name, group_nbr, policy_nbr, " _
                                & "address_line_1, address_line_2, city, state, zip, contact_last_name, " _
                                & "contact_first_name, contact_middle_name, contact_phone, " _
                                & "contact_phone_ext, contact_fax, sig_source, msp_reason, " _
                                & "bc_plan_code, medigap_id_nbr, deductible_amt, country_id, " _
                                & "county_id, kenpak_maid, email_address, note, tpl_code, ins_card_first_name, ins_card_middle_name, ins_card_last_name, ins_card_suffix, override_date_of_birth , rts_override "
                    moTrans(1) = txtPlanName
                    moTrans(2) = txtPlanNbr
                    moTrans(3) = txtGroupName
                    moTrans(4) = txtGroupNbr
                    moTrans(5) = txtPolicyNbr
                    moTrans(6) = txtAddress1
                    moTrans(7) = txtAddress2
                    moTrans(8) = txtCity
                    moTrans(9) = cboState
                    ' CodeListFile ties a slot to a code table, so slot 9 (cboState) uses
                    ' ct_state. The same pattern follows for signature source, MSP reason, country
                    ' and county.
                    .CodeListFile(9) = "ct_state"
                    moTrans(10) = txtZip
                    moTrans(11) = txtContact_Last
                    moTrans(12) = txtContact_First
                    moTrans(13) = txtContact_Middle
                    moTrans(14) = txtContactPhone
                    moTrans(15) = txtContactExt
                    moTrans(16) = txtContactFax
                    moTrans(17) = cboSigSource
                    .CodeListFile(17) = "ct_sign_src"
                    moTrans(18) = cboMSP
                    .CodeListFile(18) = "ct_msp"
                    moTrans(19) = txtBCBSPlanCode
                    moTrans(20) = txtMediGap
                    moTrans(21) = txtDeductible
                    moTrans(22) = cboCountry
                    .CodeListFile(22) = "ml_country"
                    moTrans(23) = cboCounty
                    .CodeListFile(23) = "ml_county"
                    moTrans(24) = txtMAID
                    moTrans(25) = txtEmail
                    moTrans(26) = txtNote
                    moTrans(27) = txtTPLcode
                    ' The four insurance-card name boxes map in order to first name, middle name,
                    ' last name and suffix.
                    moTrans(28) = txtInsCardName(0)
                    moTrans(29) = txtInsCardName(1)
                    moTrans(30) = txtInsCardName(2)
                    moTrans(31) = txtInsCardName(3)
                    moTrans(32) = DateOfBirthOverride
                    moTrans(33) = chkRTSOverride


                End With
                nError = mcMisc.Process(mcODBC.DBSetMaxLengths(moTrans, mcTrans))



                'Load the Eligibility Referral Pref's. for Insurance Benefit & Financial Information.
                With mcTrans
                    ' The next call is DBLoadArray into sIDs, which is given no control array, so
                    ' moTrans is not cleared before this query.
                    .Init()
                    .Trans = "Select"
                    ' The LEFT OUTER JOIN keeps the practice_payers row even when it has no
                    ' matching contract, so a payer without one still returns a row.
                    .Table = "practice_payers pp LEFT OUTER JOIN contract_mstr cm ON pp.contract_id = cm.contract_id "
                    .Columns = "def_deductible_ind, def_copay_ind, user_defined1, def_copay_amt"
                    .Where = "WHERE pp.practice_id = '" & mcMisc.PracticeID & "' and pp.payer_id = '" & msPayerID & "' "
                End With
                ReDim sIDs(0, 0)
                nError = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, sIDs, nMethod, nNbr))
                ' nNbr is the row count. With no practice_payers row for this practice and payer,
                ' the else branch sets both indicators to 'N' and blanks lblPayer(6).
                If nNbr > 0 Then
                    msDeductible = Trim(sIDs(1, 1))
                    msCoPay = Trim(sIDs(2, 1))
                    If geSource = SourceApplication.APP_PATIENT Then
                        ' lblPayer(6) shows user_defined1 only when the selectTriggeredEligRefFlag
                        ' preference returns a non-empty value. The patient application clips the
                        ' text to the label's width through ClipText; other callers show it whole.
                        If Len(mcODBC.GetPracticePref(PreferenceKeyID.selectTriggeredEligRefFlag, True)) <> 0 Then
                            lblPayer(6).Text = mcMisc.ClipText(Trim(sIDs(3, 1)), lblPayer(6))
                        End If
                    Else
                        If Len(mcODBC.GetPracticePref(PreferenceKeyID.selectTriggeredEligRefFlag, True)) <> 0 Then
                            lblPayer(6).Text = Trim(sIDs(3, 1))
                        End If
                    End If
                    ' The payer's default copay amount seeds the copay control only for a new
                    ' record and only when it is not blank, so loading an existing record never
                    ' overwrites its saved copay with the default.
                    If meMode = InsListMode.ngModeNew Then
                        If Trim(sIDs(4, 1)) <> vbNullString Then
                            If Not mbMultiCopay Then
                                txtCoPay.Text = Trim(sIDs(4, 1))
                            Else
                                cboCopay.CtlText = Trim(sIDs(4, 1))
                            End If
                        End If
                    End If

                Else
                    msDeductible = "N"
                    msCoPay = "N"
                    lblPayer(6).Text = ""
                End If
                ' The caption gains ' - ' and the patient name only while mbPayerMaintReloaded is
                ' False. Without this guard, each pass would append the name again, giving 'Title
                ' - NAME - NAME'.
                If (mbPayerMaintReloaded = False) Then
                    Me.Text = Me.Text & " - " & lblPatName.Text
                End If


                'Load the user defined text for the eligibility referral
                With mcTrans
                    .Init()
                    .Trans = "select"
                    ' enterprise_prefs is read with no Where clause, and only the first row,
                    ' sIDs(column, 1), is used.
                    .Table = "enterprise_prefs"
                    .Columns = "ud_Ins1, ud_Ins2"
                End With

                ReDim sIDs(0 To 0, 0 To 0)
                nError = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, sIDs, nMethod, nNbr))

                ' The captions of benefit list columns 20 and 21 come from ud_Ins1 and ud_Ins2,
                ' with 'User Defined 1' and 'User Defined 2' as fallbacks when they are blank. In
                ' ngSQLGetEligibilityBenefit, with the extra preference column off and fields
                ' counted from zero, those list positions carry Ins_qn1 and Ins_qn2.
                With mclstEligibilityBenefit
                    If Trim(sIDs(1, 1)) <> vbNullString Then
                        .ColumnText(20) = Trim(sIDs(1, 1))
                    Else
                        .ColumnText(20) = "User Defined 1"
                    End If

                    If Trim(sIDs(2, 1)) <> vbNullString Then
                        .ColumnText(21) = Trim(sIDs(2, 1))
                    Else
                        .ColumnText(21) = "User Defined 2"
                    End If

                End With


            ' Fills the form from the payer master for msPayerID. Policy number, dates and copay
            ' are not part of this select, so they keep their current contents, and the later
            ' select branches rely on the Vars read here.
            Case SQLCallTypes.ngSQLSelectPayerMaster
                Array.Clear(moTrans, 0, moTrans.Length)

                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "payer_mstr"
                    .Where = "where payer_id = '" & msPayerID & "'"
                    ' payer_name is selected twice. Position 1 fills the editable txtPlanName and
                    ' position 17 fills lblPayer(0), so the plan name starts out as the master
                    ' name.
                    .Columns = "payer_name, plan_nbr, group_name, group_nbr, address_line_1, address_line_2, city, " _
                                & "state, zip, contact_last_name, contact_first_name, " _
                                & "contact_middle_name, contact_phone, contact_ext, contact_fax, sig_source, " _
                                & "payer_name, payer_nbr, ins_type, financial_class, claim_type, bc_plan_code, medigap_id_nbr, " _
                                & "country_id, county_id, kenpak_maid, email_address, tpl_code "
                    .VarColumns = "ins_type, claim_type, disp_override_pol_nbr_ind, refund_address_line1, " _
                                & "refund_address_line2, refund_city, refund_state, refund_zip1, refund_country_id, refund_county_id"
                    moTrans(1) = txtPlanName
                    moTrans(2) = txtPlanNbr
                    moTrans(3) = txtGroupName
                    moTrans(4) = txtGroupNbr
                    moTrans(5) = txtAddress1
                    moTrans(6) = txtAddress2
                    moTrans(7) = txtCity
                    moTrans(8) = cboState
                    .CodeListFile(8) = "ct_state"
                    moTrans(9) = txtZip
                    moTrans(10) = txtContact_Last
                    moTrans(11) = txtContact_First
                    moTrans(12) = txtContact_Middle
                    moTrans(13) = txtContactPhone
                    moTrans(14) = txtContactExt
                    moTrans(15) = txtContactFax
                    moTrans(16) = cboSigSource
                    moTrans(17) = lblPayer(0) 'Mstr Payer Name
                    If geSource = SourceApplication.APP_PATIENT Then
                        .FormatCol(17) = TransTypeFormat.mmFormatUpperCase
                    End If
                    moTrans(18) = lblPayer(1) 'Mstr Payer Nbr
                    If geSource = SourceApplication.APP_PATIENT Then
                        .FormatCol(18) = TransTypeFormat.COLUMN_PHONE_OR_SSN_F
                    Else
                        .FormatCol(18) = TransTypeFormat.COLUMN_PHONE_OR_SSN
                    End If
                    moTrans(19) = lblPayer(2) 'Ins Type
                    .CodeListFile(19) = "ct_ins_type"
                    If geSource = SourceApplication.APP_PATIENT Then
                        .FormatCol(19) = TransTypeFormat.mmFormatUpperCase
                    End If
                    moTrans(20) = lblPayer(3)  'Financial Class
                    .CodeListFile(20) = "ml_fin_class"
                    If geSource = SourceApplication.APP_PATIENT Then
                        .FormatCol(20) = TransTypeFormat.mmFormatUpperCase
                    End If
                    moTrans(21) = lblPayer(4)  'Claim Type
                    .CodeListFile(21) = "ct_claim_type"
                    If geSource = SourceApplication.APP_PATIENT Then
                        .FormatCol(21) = TransTypeFormat.mmFormatUpperCase
                    End If
                    moTrans(22) = txtBCBSPlanCode
                    moTrans(23) = txtMediGap
                    moTrans(24) = cboCountry
                    moTrans(25) = cboCounty
                    moTrans(26) = txtMAID
                    moTrans(27) = txtEmail
                    moTrans(28) = txtTPLcode
                End With

                '   use DBTransSingle to display the data that belongs to one patient
                nError = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                ' Taken right after the load, so it keeps the master name even if the user later
                ' edits txtPlanName. Both save branches send it as pi_mstr_payer_name.
                msMstrPayerName = txtPlanName.Text
                msInsType = Trim(mcTrans.Vars(1))
                msClaimType = Trim(mcTrans.Vars(2))
                ' The MSP reason controls appear only for the MSP/PIP claim type and sit at left
                ' 191. For any other claim type they are hidden, but cboMSP keeps its value, and
                ' the save branches still pass it as pi_msp_reason.
                If Trim(mcTrans.Vars(2)) = mcClaimMisc.ClaimType(ClaimTypeEnum.ngClaimMSPPIP) Then
                    If Not cboMSP.Visible Then
                        cboMSP.Visible = True
                    End If

                    If Not lblMSP.Visible Then
                        lblMSP.Visible = True
                    End If
                    cboMSP.Left = 191
                    lblMSP.Left = 191
                Else
                    cboMSP.Visible = False
                    lblMSP.Visible = False
                End If

                ' The plan code box is always shown. Only its caption changes: 'BCBS Plan Code'
                ' for the Blue Cross Blue Shield claim type and 'Plan Code' for any other.
                If Not txtBCBSPlanCode.Visible Then
                    txtBCBSPlanCode.Visible = True
                End If

                If Not lblBCBSPlanCode.Visible Then
                    lblBCBSPlanCode.Visible = True
                End If


                If (Trim(mcTrans.Vars(2)) = mcClaimMisc.ClaimType(ClaimTypeEnum.ngClaimTypeBlueCrossBlueShield)) Then
                    lblBCBSPlanCode.Text = "BCBS Plan Code"
                Else
                    lblBCBSPlanCode.Text = "Plan Code"
                End If

                ' The MAID field needs both the Medicaid claim type and MMClaimStateExists("KY").
                ' It uses the same left 191 slot as the MSP controls, and the two are chosen by
                ' different claim-type values.
                If (Trim(mcTrans.Vars(2)) = mcClaimMisc.ClaimType(ClaimTypeEnum.ngClaimTypeMedicaid)) _
                    And (MMClaimStateExists("KY")) Then

                    If Not txtMAID.Visible Then
                        txtMAID.Visible = True
                    End If

                    If Not lblMaid.Visible Then
                        lblMaid.Visible = True
                    End If
                    txtMAID.Left = 191
                    lblMaid.Left = 191
                Else
                    txtMAID.Visible = False
                    lblMaid.Visible = False
                End If

                'show mediGap ID if applicable
                If (Trim(mcTrans.Vars(1)) = mcClaimMisc.InsuranceType(InsuranceTypeEnum.ngInsTypeMedicare)) Then
                    If Not txtMediGap.Visible Then
                        txtMediGap.Visible = True
                    End If

                    If Not lblMediGapID.Visible Then
                        lblMediGapID.Visible = True
                    End If
                    ' MediGap is placed 6 units to the right of whichever of cboMSP or txtMAID is
                    ' visible, or at 191 when neither is. For example, cboMSP.Left 191 and Width
                    ' 100 give txtMediGap.Left 297, and the label is moved to match.
                    If cboMSP.Visible Then
                        txtMediGap.Left = cboMSP.Left + cboMSP.Width + 6
                    Else
                        If txtMAID.Visible Then
                            txtMediGap.Left = txtMAID.Left + txtMAID.Width + 6
                        Else
                            txtMediGap.Left = 191
                        End If
                    End If
                    lblMediGapID.Left = txtMediGap.Left
                Else
                    txtMediGap.Visible = False
                    lblMediGapID.Visible = False
                    ' Clearing the text when the field is hidden means a non-Medicare payer does
                    ' not save a leftover MediGap ID, because the save branches always send
                    ' txtMediGap as pi_medigap_id_nbr.
                    txtMediGap.Text = ""
                End If

                'override insurance policy number if applicable
                If (Trim(mcTrans.Vars(3)) = "Y" And msPatientPersonID <> vbNullString) And msPersonID <> msPatientPersonID Then
                    ' The override policy number and patient copay fields appear only when the
                    ' master flag in Vars(3) is 'Y' and a distinct patient is set. Which copay
                    ' control shows follows mbMultiCopay, and GetName is called once the fields
                    ' are visible.
                    If Not txtOverridePolNbr.Visible Then
                        txtOverridePolNbr.Visible = True
                    End If

                    txtOverridePatCopay.Visible = Not mbMultiCopay
                    cboOverridePatCopay.Visible = mbMultiCopay
                    If Not lblOverridePolNbr.Visible Then
                        lblOverridePolNbr.Visible = True
                    End If
                    If Not lblOverridePatCopay.Visible Then
                        lblOverridePatCopay.Visible = True
                    End If
                    GetName()
                Else
                    txtOverridePolNbr.Visible = False
                    lblOverridePolNbr.Visible = False
                    txtOverridePatCopay.Visible = False
                    cboOverridePatCopay.Visible = False
                    lblOverridePatCopay.Visible = False
                End If


                'Display refund address data if the refund address radio button is
                'selected; otherwise, store refund address data until it needs updating.
                If opt_RefAddress.Checked = True Then
                    ' The same address controls serve both addresses. With the refund option
                    ' checked they display the refund address; otherwise the refund values are
                    ' kept in the RefAddr fields and the controls keep the main address.
                    txtAddress1.Text = Trim(mcTrans.Vars(4))
                    txtAddress2.Text = Trim(mcTrans.Vars(5))
                    txtCity.Text = Trim(mcTrans.Vars(6))
                    cboState.Text = Trim(mcTrans.Vars(7))
                    txtZip.Text = Trim(mcTrans.Vars(8))
                    cboCountry.Text = Trim(mcTrans.Vars(9))
                    cboCounty.Text = Trim(mcTrans.Vars(10))
                Else
                    RefAddrAddress1 = Trim(mcTrans.Vars(4))
                    RefAddrAddress2 = Trim(mcTrans.Vars(5))
                    RefAddrCity = Trim(mcTrans.Vars(6))
                    RefAddrState = Trim(mcTrans.Vars(7))
                    RefAddrZip = Trim(mcTrans.Vars(8))
                    RefAddrCountry = Trim(mcTrans.Vars(9))
                    RefAddrCounty = Trim(mcTrans.Vars(10))
                End If


                'notify, verify & precert ind from mstr list
                Array.Clear(moTrans, 0, moTrans.Length)
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "practice_payers"
                    .Where = "where payer_id = '" & msPayerID & "' AND practice_id = '" & mcMisc.PracticeID & "'"
                    ' The practice-level notify, verify, precert and referral-required flags for
                    ' this payer fill the four person-level checkboxes.
                    .Columns = "notify_ind, verify_ind,precert_ind, referral_required_ind "
                    moTrans(1) = chkNotify
                    moTrans(2) = chkVerify
                    moTrans(3) = chkPrecert
                    moTrans(4) = chkReferral
                End With

                '   use DBTransSingle to display the data that belongs to one patient
                nError = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))

                If mbPractLevelInsContract Then
                    ' Under a practice-level contract the same flags are also copied into the
                    ' practice checkboxes, so both sets start out equal.
                    chkPracNotify.CheckState = chkNotify.CheckState
                    chkPracVerify.CheckState = chkVerify.CheckState
                    chkPracPrecert.CheckState = chkPrecert.CheckState
                    chkPracReferral.CheckState = chkReferral.CheckState
                End If

                'Check if there is a Patient Policy Number for the payer and patient
                RetrievePatientPolNbr()

                'Display contract name
                LoadContractName()

                'Display encounter copay
                LoadEncounterCopay()

            ' Loads an existing record by msPersonPayerID in four steps: the person_payer values,
            ' the payer master labels and visibility rules, the practice-level contract values
            ' when enabled, and finally the insurance card list.
            Case SQLCallTypes.ngSQLSelectPersonPayers
                Array.Clear(moTrans, 0, moTrans.Length)
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "person_payer"
                    .Where = "where person_payer_id = '" & msPersonPayerID & "'"
                    ' Vars positions used below: 1 employer_id, 2 copay_type, 3 to 7 the medical,
                    ' dental, prescription, eye and workers' comp coverage flags, 8 copay_amt, and
                    ' 9 to 15 the refund address.
                    .VarColumns = "employer_id, copay_type, medical_cov_ind, dental_cov_ind, " _
                                & "prescription_cov_ind, eye_cov_ind, workmens_comp_cov_ind, copay_amt, " _
                                & "refund_address_line1, refund_address_line2, refund_city, " _
                                & "refund_state, refund_zip, refund_country_id, refund_county_id"
                    .Columns = "payer_name, plan_nbr, group_name, group_nbr, policy_nbr, " _
                                & "address_line_1, address_line_2, city, state, zip, contact_last_name, " _
                                & "contact_first_name, contact_middle_name, contact_phone, " _
                                & "contact_phone_ext, contact_fax, policy_eff_date, " _
                                & "policy_exp_date, sig_source, msp_reason, active_ind, " _
                                & "bc_plan_code, medigap_id_nbr, employer_id, deductible_amt, " _
                                & "country_id, county_id, notify_ind, verify_ind, precert_ind, kenpak_maid, email_address, " _
                                & "copay_percent, note, tpl_code, ins_card_first_name, ins_card_middle_name, ins_card_last_name, ins_card_suffix, referral_ind, override_date_of_birth , rts_override  "
                    ' Formats copay_amt as money before it is written into the copay control
                    ' further down.
                    .VarFormat(8) = TransTypeFormat.mmFormatMoney

                    moTrans(1) = txtPlanName
                    moTrans(2) = txtPlanNbr
                    moTrans(3) = txtGroupName
                    moTrans(4) = txtGroupNbr
                    moTrans(5) = txtPolicyNbr
                    moTrans(6) = txtAddress1
                    moTrans(7) = txtAddress2
                    moTrans(8) = txtCity
                    moTrans(9) = cboState
                    .CodeListFile(9) = "ct_state"
                    moTrans(10) = txtZip
                    moTrans(11) = txtContact_Last
                    moTrans(12) = txtContact_First
                    moTrans(13) = txtContact_Middle
                    moTrans(14) = txtContactPhone
                    moTrans(15) = txtContactExt
                    moTrans(16) = txtContactFax
                    moTrans(17) = txtEffDate
                    .FormatCol(17) = TransTypeFormat.mmFormatDate
                    moTrans(18) = txtExpDate
                    .FormatCol(18) = TransTypeFormat.mmFormatDate
                    moTrans(19) = cboSigSource
                    moTrans(20) = cboMSP
                    moTrans(21) = chkActive
                    moTrans(22) = txtBCBSPlanCode
                    moTrans(23) = txtMediGap
                    ' lblEmployer is filled through the mf_employer_mstr code list from
                    ' employer_id, while the raw ID comes back separately as Vars(1) into msEmpID.
                    ' The label text is then kept as msEmpName.
                    moTrans(24) = lblEmployer
                    .CodeListFile(24) = "mf_employer_mstr,name,employer_id"
                    moTrans(25) = txtDeductible
                    .FormatCol(25) = TransTypeFormat.mmFormatMoney
                    moTrans(26) = cboCountry
                    moTrans(27) = cboCounty
                    moTrans(28) = chkNotify
                    moTrans(29) = chkVerify
                    moTrans(30) = chkPrecert
                    moTrans(31) = txtMAID
                    moTrans(32) = txtEmail
                    moTrans(33) = txtCopayPercent
                    moTrans(34) = txtNote
                    moTrans(35) = txtTPLcode
                    moTrans(36) = txtInsCardName(0)
                    moTrans(37) = txtInsCardName(1)
                    moTrans(38) = txtInsCardName(2)
                    moTrans(39) = txtInsCardName(3)
                    moTrans(40) = chkReferral
                    moTrans(41) = DateOfBirthOverride
                    .FormatCol(41) = TransTypeFormat.mmFormatDate
                    moTrans(42) = chkRTSOverride

                End With

                nError = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))

                ' Records whether the person payer already has a TPL code, checked after the load.
                ' Below, it decides whether payer_mstr's tpl_code is added and bound to
                ' txtTPLcode, so a person-level code is never replaced by the master one.
                Dim bTplExists As Boolean = False
                If Trim(txtTPLcode.Text) <> vbNullString Then
                    bTplExists = True
                End If

                msEmpID = Trim(mcTrans.Vars(1))
                msEmpName = Trim(lblEmployer.Text)
                ' chkEmployer is checked exactly when an employer_id was loaded; an empty ID
                ' leaves it unchecked. The save branches send msEmpID with NullIfEmpty.
                If Len(msEmpID) <> 0 Then
                    chkEmployer.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    chkEmployer.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If

                ' Skipped under a practice-level contract, where the person-level copay controls
                ' are hidden further down. copay_type '1' shows the percent box; any other value,
                ' including empty, selects amount mode, where the percent option is enabled only
                ' if mbPayerMstrCopayPercentInd is set.
                If (Not mbPractLevelInsContract) Then
                    'Display the copay type set at the person-payer level
                    If mcTrans.Vars(2) = "1" Then
                        optCopayType(1).Checked = True
                        txtCopayPercent.Visible = True
                        txtCoPay.Visible = False
                        cboCopay.Visible = False
                    Else
                        optCopayType(0).Checked = True
                        optCopayType(1).Enabled = mbPayerMstrCopayPercentInd
                        txtCopayPercent.Visible = False
                        txtCoPay.Visible = Not mbMultiCopay
                        cboCopay.Visible = mbMultiCopay
                        txtPracCopayPercent.Visible = False
                        txtPracCoPay.Visible = False
                    End If
                End If


                ' Each coverage flag equal to 'Y' is turned on through SetCoverage. Nothing here
                ' turns coverage off, so flags that are not 'Y' leave coverage as it already was.
                If mcTrans.Vars(3) = "Y" Then SetCoverage(CoverageTypes.ngCoverageTypeMedical)
                If mcTrans.Vars(4) = "Y" Then SetCoverage(CoverageTypes.ngCoverageTypeDental)
                If mcTrans.Vars(5) = "Y" Then SetCoverage(CoverageTypes.ngCoverageTypePrescription)
                If mcTrans.Vars(6) = "Y" Then SetCoverage(CoverageTypes.ngCoverageTypeEye)
                If mcTrans.Vars(7) = "Y" Then SetCoverage(CoverageTypes.ngCoverageTypeWorkmens)

                If Not mbMultiCopay Then
                    txtCoPay.Text = mcTrans.Vars(8)
                Else
                    cboCopay.Text = mcTrans.Vars(8)
                End If
                ' Whatever address option is checked, the refund address from this record is
                ' always kept in the RefAddr fields rather than displayed.
                RefAddrAddress1 = Trim(mcTrans.Vars(9))
                RefAddrAddress2 = Trim(mcTrans.Vars(10))
                RefAddrCity = Trim(mcTrans.Vars(11))
                RefAddrState = Trim(mcTrans.Vars(12))
                RefAddrZip = Trim(mcTrans.Vars(13))
                RefAddrCountry = Trim(mcTrans.Vars(14))
                RefAddrCounty = Trim(mcTrans.Vars(15))

                Array.Clear(moTrans, 0, moTrans.Length)
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "payer_mstr"
                    .Where = "where payer_id = '" & msPayerID & "'"
                    ' Second query, against payer_mstr, that refreshes only the payer labels and
                    ' type fields. Because it reuses mcTrans, its Vars replace the person_payer
                    ' Vars read above, so the checks below see the payer master's values.
                    .Columns = "payer_name, payer_nbr, ins_type, financial_class, claim_type "
                    ' With txtTPLcode blank, the list becomes five payer columns plus tpl_code,
                    ' and moTrans(6) is bound. With a code present, there are five columns and
                    ' five slots. Either way, columns and slots stay aligned.
                    If bTplExists = False Then
                        .Columns = .Columns & ", tpl_code"
                    End If
                    ' Vars here are 1 ins_type, 2 claim_type and 3 disp_override_pol_nbr_ind, read
                    ' the same way as in ngSQLSelectPayerMaster.
                    .VarColumns = "ins_type, claim_type, disp_override_pol_nbr_ind"
                    moTrans(1) = lblPayer(0)
                    If geSource = SourceApplication.APP_PATIENT Then
                        .FormatCol(1) = TransTypeFormat.mmFormatUpperCase
                    End If
                    moTrans(2) = lblPayer(1)
                    If geSource = SourceApplication.APP_PATIENT Then
                        .FormatCol(2) = TransTypeFormat.COLUMN_PHONE_OR_SSN_F
                    Else
                        .FormatCol(2) = TransTypeFormat.COLUMN_PHONE_OR_SSN
                    End If
                    moTrans(3) = lblPayer(2)
                    .CodeListFile(3) = "ct_ins_type"
                    If geSource = SourceApplication.APP_PATIENT Then
                        .FormatCol(3) = TransTypeFormat.mmFormatUpperCase
                    End If
                    moTrans(4) = lblPayer(3)
                    .CodeListFile(4) = "ml_fin_class"
                    If geSource = SourceApplication.APP_PATIENT Then
                        .FormatCol(4) = TransTypeFormat.mmFormatUpperCase
                    End If
                    moTrans(5) = lblPayer(4)
                    .CodeListFile(5) = "ct_claim_type"
                    If geSource = SourceApplication.APP_PATIENT Then
                        .FormatCol(5) = TransTypeFormat.mmFormatUpperCase
                    End If
                    'Take the tpl_code from the payer master only when the person payer has none
                    If bTplExists = False Then
                        moTrans(6) = txtTPLcode
                    End If
                End With
                nError = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                If Trim(mcTrans.Vars(2)) = mcClaimMisc.ClaimType(ClaimTypeEnum.ngClaimMSPPIP) Then
                    If Not cboMSP.Visible Then
                        cboMSP.Visible = True
                    End If
                    If Not lblMSP.Visible Then
                        lblMSP.Visible = True
                    End If
                    cboMSP.Left = 191
                    lblMSP.Left = 191
                Else
                    cboMSP.Visible = False
                    lblMSP.Visible = False
                End If
                If Not txtBCBSPlanCode.Visible Then
                    txtBCBSPlanCode.Visible = True
                End If

                If Not lblBCBSPlanCode.Visible Then
                    lblBCBSPlanCode.Visible = True
                End If
                If (Trim(mcTrans.Vars(2)) = mcClaimMisc.ClaimType(ClaimTypeEnum.ngClaimTypeBlueCrossBlueShield)) Then
                    lblBCBSPlanCode.Text = "BCBS Plan Code"
                Else
                    lblBCBSPlanCode.Text = "Plan Code"
                End If

                If (Trim(mcTrans.Vars(2)) = mcClaimMisc.ClaimType(ClaimTypeEnum.ngClaimTypeMedicaid)) _
                  And (MMClaimStateExists("KY")) Then

                    If Not txtMAID.Visible Then
                        txtMAID.Visible = True
                    End If

                    If Not lblMaid.Visible Then
                        lblMaid.Visible = True
                    End If
                    txtMAID.Left = 191
                    lblMaid.Left = 191
                Else
                    txtMAID.Visible = False
                    lblMaid.Visible = False
                End If

                'show mediGap ID if applicable
                If (Trim(mcTrans.Vars(1)) = mcClaimMisc.InsuranceType(InsuranceTypeEnum.ngInsTypeMedicare)) Then
                    If Not txtMediGap.Visible Then
                        txtMediGap.Visible = True
                    End If

                    If Not lblMediGapID.Visible Then
                        lblMediGapID.Visible = True
                    End If
                    ' Same placement rule as in the payer master branch, but with a 5-unit gap and
                    ' visibility tested through the labels. For example, with lblMaid visible,
                    ' txtMAID.Left 191 and Width 120, txtMediGap lands at 316.
                    If lblMSP.Visible Then
                        txtMediGap.Left = cboMSP.Left + cboMSP.Width + 5
                    Else
                        If lblMaid.Visible Then
                            txtMediGap.Left = txtMAID.Left + txtMAID.Width + 5
                        Else
                            txtMediGap.Left = 191
                        End If
                    End If
                    lblMediGapID.Left = txtMediGap.Left
                Else
                    txtMediGap.Visible = False
                    lblMediGapID.Visible = False
                    txtMediGap.Text = ""
                End If

                'override insurance policy number if applicable
                If (Trim(mcTrans.Vars(3)) = "Y" And msPatientPersonID <> vbNullString) And msPersonID <> msPatientPersonID Then

                    If Not txtOverridePolNbr.Visible Then
                        txtOverridePolNbr.Visible = True
                    End If

                    If Not lblOverridePolNbr.Visible Then
                        lblOverridePolNbr.Visible = True
                    End If

                    txtOverridePatCopay.Visible = Not mbMultiCopay
                    cboOverridePatCopay.Visible = mbMultiCopay
                    If Not lblOverridePatCopay.Visible Then
                        lblOverridePatCopay.Visible = True
                    End If

                    GetName()
                Else
                    txtOverridePolNbr.Visible = False
                    lblOverridePolNbr.Visible = False
                    txtOverridePatCopay.Visible = False
                    cboOverridePatCopay.Visible = False
                    lblOverridePatCopay.Visible = False
                End If

                ' Refreshed from the payer master query, so the save branches send the master's
                ' insurance type.
                msInsType = mcTrans.Vars(1).ToString.Trim


                ' Under a practice-level contract, practice_payers_person supplies the copay,
                ' deductible, percent and indicator values for this practice and person payer.
                ' These replace the person-level copay controls on screen.
                If mbPractLevelInsContract Then
                    Array.Clear(moTrans, 0, moTrans.Length)
                    With mcTrans
                        .Init()
                        .Trans = "Select"
                        .Table = "practice_payers_person"
                        .Columns = "deductible, notify_ind, verify_ind, " &
                                    "precert_ind, copay_percent, referral_ind "
                        .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and person_payer_id = '" _
                                 & msPersonPayerID & "'"
                        ' Vars(1) is copay_type and Vars(2) the copay amount in money format,
                        ' written to the combo or text box according to mbMultiCopay.
                        .VarColumns = "copay_type, copay_amt"
                        .VarFormat(2) = TransTypeFormat.mmFormatMoney

                        moTrans(1) = txtPracDeductible
                        moTrans(2) = chkPracNotify
                        moTrans(3) = chkPracVerify
                        moTrans(4) = chkPracPrecert
                        moTrans(5) = txtPracCopayPercent
                        moTrans(6) = chkPracReferral
                    End With
                    nError = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))

                    If Not mbMultiCopay Then
                        txtPracCoPay.Text = mcTrans.Vars(2)
                    Else
                        cboPracCopayAmt.Text = mcTrans.Vars(2)
                    End If

                    'hide person-payer level contract components
                    txtCopayPercent.Visible = False
                    ' The person-level copay controls and option buttons are hidden so that only
                    ' the practice-level copay shows.
                    txtCoPay.Visible = False
                    cboCopay.Visible = False
                    optCopayType(0).Visible = False
                    optCopayType(1).Visible = False
                    lblCopayType.Visible = False

                    'Display the copay type set at the practice-person-payer level
                    If mcTrans.Vars(1) = "0" Then
                        ' '0', and any other value including an empty result when no practice row
                        ' exists, selects amount mode with the percent option gated by
                        ' mbPayerMstrCopayPercentInd. Only '1' shows the percent box.
                        optPracCopayType(0).Checked = True
                        optPracCopayType(1).Enabled = mbPayerMstrCopayPercentInd
                        txtPracCopayPercent.Visible = False
                        txtPracCoPay.Visible = Not mbMultiCopay
                        cboPracCopayAmt.Visible = mbMultiCopay
                    ElseIf mcTrans.Vars(1) = "1" Then
                        optPracCopayType(1).Checked = True
                        txtPracCopayPercent.Visible = True
                        txtPracCoPay.Visible = False
                        cboPracCopayAmt.Visible = False
                    Else
                        optPracCopayType(0).Checked = True
                        optPracCopayType(1).Enabled = mbPayerMstrCopayPercentInd
                        txtPracCopayPercent.Visible = False
                        txtPracCoPay.Visible = Not mbMultiCopay
                        cboPracCopayAmt.Visible = mbMultiCopay
                    End If
                End If
                'Check if there is a Patient Policy Number for the payer and patient
                RetrievePatientPolNbr()

                'Display contract name
                LoadContractName()

                'Display encounter copay
                LoadEncounterCopay()

                ' Ends by reloading the insurance card list for this person payer. That branch
                ' selects and shows the first card when any exist.
                SQL(SQLCallTypes.ngSQLGetInsCard)

            ' Saves the edited record through ng_update_person_payer. When an encounter is in
            ' play, it then updates that encounter's copay row, and finally calls
            ' OutPutPatientPolicyNbr.
            Case SQLCallTypes.ngSQLUpdatePersonPayers
                ' copay_type is '1' when the percent option is checked and '0' otherwise, the same
                ' coding the load branch reads back.
                If optCopayType(1).Checked Then sTemp = "1" Else sTemp = "0"
                ' Refreshed just before it is sent as pi_delete_ind.
                msIsPayerHidden = IsPayerHidden()
                ReDim aTS_List(1)
                aTS_List(1) = New MITAREXTransTSType
                aTS_List(1).Init()
                With aTS_List(1).Procedure
                    .ProcedureName = "ng_update_person_payer"
                    .AddParmVar("pi_modified_by", mcMisc.User)
                    .AddParmVar("pi_practice_id", mcMisc.PracticeID)
                    .AddParmVar("pi_person_id", msPersonID)
                    .AddParmVar("pi_payer_id", msPayerID)
                    .AddParmVar("pi_person_payer_id", msPersonPayerID)
                    .AddParmObject("pi_bc_plan_code", txtBCBSPlanCode)
                    .AddParmObject("pi_active_ind", chkActive)
                    .AddParmVar("pi_new_emp_ins_ind", "N")

                    ' The copay amount is read from the combo text when mbMultiCopay is set and
                    ' from the text box otherwise, mirroring how the load branches fill it.
                    If mbMultiCopay Then
                        .AddParmVar("pi_copay_amt", cboCopay.Text, TransTypeFormat.mmFormatMoney)
                    Else
                        .AddParmObject("pi_copay_amt", txtCoPay, TransTypeFormat.mmFormatMoney)
                    End If
                    .AddParmObject("pi_deductible_amt", txtDeductible, TransTypeFormat.mmFormatMoney)
                    .AddParmVar("pi_copay_type", sTemp)
                    .AddParmObject("pi_copay_percent", txtCopayPercent)
                    .AddParmObject("pi_policy_eff_date", txtEffDate, TransTypeFormat.mmFormatDate)
                    .AddParmObject("pi_policy_exp_date", txtExpDate, TransTypeFormat.mmFormatDate)
                    .AddParmObject("pi_policy_nbr", txtPolicyNbr)
                    .AddParmObject("pi_plan_nbr", txtPlanNbr)
                    .AddParmObject("pi_notify_ind", chkNotify)
                    .AddParmObject("pi_verify_ind", chkVerify)
                    .AddParmObject("pi_precert_ind", chkPrecert)
                    .AddParmObject("pi_group_name", txtGroupName)
                    .AddParmObject("pi_group_nbr", txtGroupNbr)
                    .AddParmObject("pi_contact_last_name", txtContact_Last)
                    .AddParmObject("pi_contact_first_name", txtContact_First)
                    .AddParmObject("pi_contact_middle_name", txtContact_Middle)
                    .AddParmObject("pi_contact_phone", txtContactPhone)
                    .AddParmObject("pi_contact_phone_ext", txtContactExt)
                    .AddParmObject("pi_contact_fax", txtContactFax)
                    .AddParmObject("pi_msp_reason", cboMSP)
                    .AddParmObject("pi_medigap_id_nbr", txtMediGap)
                    .AddParmObject("pi_sig_source", cboSigSource)
                    .AddParmObject("pi_payer_name", txtPlanName)
                    .AddParmVar("pi_medical_cov_ind", CoverageSelected(CoverageTypes.ngCoverageTypeMedical))
                    .AddParmVar("pi_dental_cov_ind", CoverageSelected(CoverageTypes.ngCoverageTypeDental))
                    .AddParmVar("pi_prescription_cov_ind", CoverageSelected(CoverageTypes.ngCoverageTypePrescription))
                    .AddParmVar("pi_eye_cov_ind", CoverageSelected(CoverageTypes.ngCoverageTypeEye))
                    .AddParmVar("pi_workmens_comp_cov_ind", CoverageSelected(CoverageTypes.ngCoverageTypeWorkmens))
                    .AddParmVar("pi_def_cob", -99, TransTypeFormat.mmFormatInt)
                    .AddParmVar("pi_employer_id", msEmpID, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_kenpak_maid", txtMAID)
                    .AddParmVar("pi_kenpak_ind", "N")
                    ' The update sends '~' for pi_default_payer_date and pi_ndex_county, while the
                    ' insert branch sends Nothing with NullIfEmpty.
                    .AddParmVar("pi_default_payer_date", "~")
                    .AddParmVar("pi_ndex_county", "~")

                    'Add main address data
                    opt_MainAddress.Checked = True
                    ' The main-address parameters are read from txtAddress1 through cboCounty
                    ' right after opt_MainAddress is checked, and the refund parameters from the
                    ' same controls right after opt_RefAddress is checked. The checked option is
                    ' the only difference between the two blocks, and the form is left with the
                    ' refund option checked.
                    .AddParmObject("pi_address_line_1", txtAddress1)
                    .AddParmObject("pi_address_line_2", txtAddress2)
                    .AddParmObject("pi_city", txtCity, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_state", cboState, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_zip", txtZip, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_country_id", cboCountry, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_county_id", cboCounty, TransTypeFormat.NullIfEmpty)
                    .AddParmVar("pi_delete_ind", msIsPayerHidden)
                    .AddParmObject("pi_email_address", txtEmail, TransTypeFormat.NullIfEmpty)
                    .AddParmVar("pi_claim_type", msClaimType, TransTypeFormat.NullIfEmpty)
                    .AddParmVar("pi_ins_type", msInsType, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_note", txtNote, TransTypeFormat.NullIfEmpty)
                    .AddParmVar("pi_mstr_payer_name", msMstrPayerName)

                    ' The practice-level copay type, amount, deductible, percent and indicators
                    ' are sent on every update, whether or not mbPractLevelInsContract is set.
                    If optPracCopayType(1).Checked Then sTemp = "1" Else sTemp = "0"

                    .AddParmVar("pi_prac_copay_type", sTemp, TransTypeFormat.mmFormatInt)

                    If mbMultiCopay Then
                        .AddParmVar("pi_prac_copay_amt", cboPracCopayAmt.Text, TransTypeFormat.mmFormatMoney)
                    Else
                        .AddParmObject("pi_prac_copay_amt", txtPracCoPay, TransTypeFormat.mmFormatMoney)
                    End If

                    .AddParmObject("pi_prac_deductible_amt", txtPracDeductible, TransTypeFormat.mmFormatMoney)
                    .AddParmObject("pi_prac_copay_percent", txtPracCopayPercent, TransTypeFormat.mmFormatInt)
                    .AddParmObject("pi_prac_notify_ind", chkPracNotify, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_prac_verify_ind", chkPracVerify, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_prac_precert_ind", chkPracPrecert, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_tpl_code", txtTPLcode)
                    .AddParmObject("pi_ins_card_first_name", txtInsCardName(0))
                    .AddParmObject("pi_ins_card_middle_name", txtInsCardName(1))
                    .AddParmObject("pi_ins_card_last_name", txtInsCardName(2))
                    .AddParmObject("pi_ins_card_suffix", txtInsCardName(3))
                    .AddParmObject("pi_date_of_birth_override", DateOfBirthOverride, TransTypeFormat.mmFormatDate)
                    .AddParmObject("pi_rts_override", chkRTSOverride, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_prac_referral_ind", chkPracReferral, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_referral_ind", chkReferral)

                    'Add refund address data
                    opt_RefAddress.Checked = True
                    .AddParmObject("pi_refund_address_line1", txtAddress1)
                    .AddParmObject("pi_refund_address_line2", txtAddress2)
                    .AddParmObject("pi_refund_city", txtCity, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_refund_state", cboState, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_refund_zip", txtZip, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_refund_country_id", cboCountry, TransTypeFormat.NullIfEmpty)

                    .AddParmObject("pi_refund_county_id", cboCounty, TransTypeFormat.NullIfEmpty)
                End With
                'Update person payer record
                nError = ProcessInsuranceError(mcMisc, mcODBC.DBExecManyTS(aTS_List, False))

                'Update encounter payer record
                If (lblEncounterCopayAmt.Visible = True Or chkCopayExempt.Visible) Or cboEncounterCopayAmtChange Then
                    ' The encounter copay row is written only when the encounter copay label or
                    ' exempt box is visible, or the encounter copay was changed, and only if
                    ' msEncounterID is set. The row is found by practice, encounter and person
                    ' payer.
                    If msEncounterID <> vbNullString Then
                        Array.Clear(moTrans, 0, moTrans.Length)
                        With mcTrans
                            .Init()
                            .Trans = "update"
                            .Table = "encounter_payer"
                            ' With Columns set to Nothing, the update touches only the two
                            ' VarColumns, encounter_copay_amt and copay_exempt_ind, which take
                            ' their values from Vars(1) and Vars(2).
                            .Columns = Nothing
                            .VarColumns = "encounter_copay_amt, copay_exempt_ind"
                            .Where = "where practice_id = '" & mcMisc.PracticeID & "' and enc_id = '" & msEncounterID & "' and person_payer_id = '" & msPersonPayerID & "'"


                            If mbMultiCopay Then
                                ' VB6.Format comes from the Compatibility import, and '#####.00'
                                ' forces two decimals. For example, '12.5' gives '12.50', and
                                ' '0.5' gives '.50' because # drops a leading zero.
                                sTemp = VB6.Format(cboEncounterCopayAmt.CtlText, "#####.00")
                            Else
                                sTemp = VB6.Format(txtEncounterCopayAmt.Text, "#####.00")
                            End If

                            ' Sends 'Y' only for a checked box; unchecked and indeterminate both
                            ' send 'N'.
                            If chkCopayExempt.CheckState = CheckState.Checked Then
                                sCopayExempt = "Y"
                            Else
                                sCopayExempt = "N"
                            End If
                            .Vars(1) = sTemp
                            .Vars(2) = sCopayExempt
                            .VarFormat(1) = TransTypeFormat.mmFormatMoney
                            .Signature = -1

                        End With
                        nError = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))

                        ' The in-memory encounter copay and exempt flag are updated after the
                        ' write, so they match what was just saved.
                        msEncounterCopayAmt = IIf(mbMultiCopay, cboEncounterCopayAmt.CtlText, txtEncounterCopayAmt.Text)
                        If chkCopayExempt.Checked = True Then
                            mbEncounterCopayExempt = True
                        Else
                            mbEncounterCopayExempt = False
                        End If
                    End If
                End If

                ' The change flag is cleared on every update, even when no encounter row was
                ' written.
                cboEncounterCopayAmtChange = False

                OutPutPatientPolicyNbr()




            ' Before inserting, looks for an existing record of this person with the same payer,
            ' policy number, plan number and group number. The typed values are trimmed and passed
            ' through DBCheckSingleQuotes before they go into the quoted literals.
            Case SQLCallTypes.ngSQLInsertPersonPayers
                With mcTrans
                    .Init()
                    .Trans = "SELECT"
                    .Table = "person_payer pp, person p"
                    .Columns = "pp.person_payer_id, p.first_name, p.middle_name, p.last_name, payer_name "
                    .Where = "WHERE pp.person_id = '" & msPersonID & _
                            "' AND pp.payer_id = '" & msPayerID & "' AND pp.policy_nbr = '" _
                            & Trim(mcODBC.DBCheckSingleQuotes(txtPolicyNbr.Text)) _
                            & "' AND pp.plan_nbr = '" & Trim(mcODBC.DBCheckSingleQuotes(txtPlanNbr.Text)) _
                            & "' AND pp.group_nbr = '" & Trim(mcODBC.DBCheckSingleQuotes(txtGroupNbr.Text)) _
                            & "' AND pp.person_id = p.person_id"
                    ' The message below reads sIDs(3, 1) as the payer name and sIDs(2, 1) as the
                    ' person. That works because FormatCol(2) presents the three name columns as
                    ' one cell, which moves payer_name to position 3.
                    .FormatCol(2) = TransTypeFormat.mmFormatFullName
                End With

                nError = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, sIDs, nMethod, nNbr))

                ' Any match makes the user confirm. Answering No leaves the Select at once, so
                ' nothing is inserted and msPersonPayerID stays as it was. Answering Yes, or
                ' finding no match, goes on to create the record.
                If nNbr > 0 Then
                    sSQL = UCase(sIDs(3, 1)) & " is already attached to " & Trim(UCase(sIDs(2, 1))) & "." & " Do you want to create a duplicate insurance record?"
                    nResult = mcMisc.ShowMessageBox(sSQL, MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                    If nResult = MsgBoxResult.No Then
                        Exit Select
                    End If
                End If


                If optCopayType(1).Checked Then sTemp = "1" Else sTemp = "0"
                ReDim aTS_List(1)
                aTS_List(1) = New MITAREXTransTSType
                aTS_List(1).Init()
                With aTS_List(1).Procedure
                    .ProcedureName = "ng_add_person_payer"
                    ' pi_created_by is sent in integer format, while the update branch sends
                    ' pi_modified_by without a format.
                    .AddParmVar("pi_created_by", mcMisc.User, TransTypeFormat.mmFormatInt)
                    .AddParmVar("pi_practice_id", mcMisc.PracticeID)
                    .AddParmVar("pi_person_id", msPersonID)
                    .AddParmVar("pi_payer_id", msPayerID)
                    .AddParmObject("pi_bc_plan_code", txtBCBSPlanCode, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_active_ind", chkActive)
                    .AddParmVar("pi_new_emp_ins_ind", "N")
                    If mbMultiCopay Then
                        .AddParmVar("pi_copay_amt", cboCopay.Text, TransTypeFormat.mmFormatMoney)
                    Else
                        .AddParmObject("pi_copay_amt", txtCoPay, TransTypeFormat.mmFormatMoney)
                    End If
                    .AddParmObject("pi_deductible_amt", txtDeductible, TransTypeFormat.mmFormatMoney)
                    .AddParmVar("pi_copay_type", sTemp, TransTypeFormat.mmFormatInt)
                    .AddParmObject("pi_copay_percent", txtCopayPercent, TransTypeFormat.mmFormatInt)
                    .AddParmObject("pi_policy_eff_date", txtEffDate, TransTypeFormat.mmFormatDate)
                    .AddParmObject("pi_policy_exp_date", txtExpDate, TransTypeFormat.mmFormatDate)
                    .AddParmObject("pi_policy_nbr", txtPolicyNbr, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_plan_nbr", txtPlanNbr, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_notify_ind", chkNotify)
                    .AddParmObject("pi_verify_ind", chkVerify)
                    .AddParmObject("pi_precert_ind", chkPrecert)
                    .AddParmObject("pi_group_name", txtGroupName, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_group_nbr", txtGroupNbr, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_contact_last_name", txtContact_Last, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_contact_first_name", txtContact_First, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_contact_middle_name", txtContact_Middle, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_contact_phone", txtContactPhone, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_contact_phone_ext", txtContactExt, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_contact_fax", txtContactFax, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_msp_reason", cboMSP, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_medigap_id_nbr", txtMediGap, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_sig_source", cboSigSource, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_payer_name", txtPlanName, TransTypeFormat.NullIfEmpty)
                    .AddParmVar("pi_medical_cov_ind", CoverageSelected(CoverageTypes.ngCoverageTypeMedical))
                    .AddParmVar("pi_dental_cov_ind", CoverageSelected(CoverageTypes.ngCoverageTypeDental))
                    .AddParmVar("pi_prescription_cov_ind", CoverageSelected(CoverageTypes.ngCoverageTypePrescription))
                    .AddParmVar("pi_eye_cov_ind", CoverageSelected(CoverageTypes.ngCoverageTypeEye))
                    .AddParmVar("pi_workmens_comp_cov_ind", CoverageSelected(CoverageTypes.ngCoverageTypeWorkmens))
                    .AddParmVar("pi_employer_id", msEmpID, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_kenpak_maid", txtMAID, TransTypeFormat.NullIfEmpty)
                    .AddParmVar("pi_kenpak_ind", "N")
                    .AddParmVar("pi_default_payer_date", Nothing, TransTypeFormat.NullIfEmpty)
                    .AddParmVar("pi_ndex_county", Nothing, TransTypeFormat.NullIfEmpty)

                    'Add main address data
                    opt_MainAddress.Checked = True
                    .AddParmObject("pi_address_line_1", txtAddress1)
                    .AddParmObject("pi_address_line_2", txtAddress2)
                    .AddParmObject("pi_city", txtCity, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_state", cboState, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_zip", txtZip, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_country_id", cboCountry, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_county_id", cboCounty, TransTypeFormat.NullIfEmpty)

                    ' A new record is always inserted with pi_delete_ind 'N', whereas the update
                    ' sends the result of IsPayerHidden.
                    .AddParmVar("pi_delete_ind", "N")
                    .AddParmObject("pi_email_address", txtEmail, TransTypeFormat.NullIfEmpty)
                    .AddParmVar("pi_claim_type", msClaimType, TransTypeFormat.NullIfEmpty)
                    .AddParmVar("pi_ins_type", msInsType, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_note", txtNote, TransTypeFormat.NullIfEmpty)
                    .AddParmVar("pi_mstr_payer_name", msMstrPayerName)

                    If optPracCopayType(1).Checked Then sTemp = "1" Else sTemp = "0"

                    .AddParmVar("pi_prac_copay_type", sTemp, TransTypeFormat.mmFormatInt)

                    If mbMultiCopay Then
                        .AddParmVar("pi_prac_copay_amt", cboPracCopayAmt.Text, TransTypeFormat.mmFormatMoney)
                    Else
                        .AddParmObject("pi_prac_copay_amt", txtPracCoPay, TransTypeFormat.mmFormatMoney)
                    End If

                    .AddParmObject("pi_prac_deductible_amt", txtPracDeductible, TransTypeFormat.mmFormatMoney)
                    .AddParmObject("pi_prac_copay_percent", txtPracCopayPercent, TransTypeFormat.mmFormatInt)
                    .AddParmObject("pi_prac_notify_ind", chkPracNotify, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_prac_verify_ind", chkPracVerify, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_prac_precert_ind", chkPracPrecert, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_tpl_code", txtTPLcode, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_ins_card_first_name", txtInsCardName(0), TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_ins_card_middle_name", txtInsCardName(1), TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_ins_card_last_name", txtInsCardName(2), TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_ins_card_suffix", txtInsCardName(3), TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_date_of_birth_override", DateOfBirthOverride, TransTypeFormat.mmFormatDate)
                    .AddParmObject("pi_rts_override", chkRTSOverride, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_prac_referral_ind", chkPracReferral, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_referral_ind", chkReferral)

                    'Add refund address data
                    opt_RefAddress.Checked = True
                    .AddParmObject("pi_refund_address_line1", txtAddress1)
                    .AddParmObject("pi_refund_address_line2", txtAddress2)
                    .AddParmObject("pi_refund_city", txtCity, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_refund_state", cboState, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_refund_zip", txtZip, TransTypeFormat.NullIfEmpty)
                    .AddParmObject("pi_refund_country_id", cboCountry, TransTypeFormat.NullIfEmpty)

                    .AddParmObject("pi_refund_county_id", cboCounty, TransTypeFormat.NullIfEmpty)
                End With
                'Insert new person payer record
                nError = ProcessInsuranceError(mcMisc, mcODBC.DBExecManyTS(aTS_List, False))
                ' The new person_payer_id comes back in the po_person_payer_id output parameter.
                ' Storing it in msPersonPayerID points the card, authorization, referral,
                ' eligibility and benefit queries in this method at the new record.
                msPersonPayerID = aTS_List(1).Procedure.Parm("po_person_payer_id").ParmValue
                iCopayCode = aTS_List(1).Procedure.Parm("po_result_code").ParmValue
                sError = aTS_List(1).Procedure.Parm("po_result_message").ParmValue

                ' Unlike the update branch, the insert does not write encounter_payer. It only
                ' copies the encounter copay, when its label is visible, and the exempt box into
                ' the form fields.
                If lblEncounterCopayAmt.Visible = True Then
                    msEncounterCopayAmt = IIf(mbMultiCopay, cboEncounterCopayAmt.CtlText, txtEncounterCopayAmt.Text)
                End If
                If chkCopayExempt.Checked = True Then
                    mbEncounterCopayExempt = True
                Else
                    mbEncounterCopayExempt = False
                End If

                OutPutPatientPolicyNbr()

            ' Adds a card row with an INSERT ... SELECT over this person payer's existing cards,
            ' using the T-SQL functions newid, isnull and getdate for the ID, sequence and
            ' timestamps.
            Case SQLCallTypes.ngSQLInsertInsCard
                ReDim aTS_List(1)
                aTS_List(1) = New MITAREXTransTSType

                aTS_List(1).Sql = "INSERT into person_payer_ins_cards (ins_card_id, person_payer_id, " &
                                            "description, seq_nbr, card_front_image_id, card_back_image_id, "
                aTS_List(1).Sql = aTS_List(1).Sql & " create_timestamp, created_by, modify_timestamp, modified_by) "

                aTS_List(1).Sql = aTS_List(1).Sql & " SELECT newid(), '" & msPersonPayerID & "', '" _
                            & mcODBC.DBCheckSingleQuotes(msImageDesc) & "', "
                ' max(seq_nbr) with no GROUP BY always yields exactly one row, NULL when the
                ' person payer has no cards, so isnull(..., 0) + 1 numbers the first card 1. With
                ' cards 1, 2 and 3, the new one gets 4.
                aTS_List(1).Sql = aTS_List(1).Sql & " isnull(max(seq_nbr), 0) + 1, '" & msImage1ID & "', "
                ' With no back image ID, the back image column is stored as null. created_by and
                ' modified_by receive mcMisc.User unquoted, as a number.
                If Len(msImage2ID) > 0 Then
                    aTS_List(1).Sql = aTS_List(1).Sql & " '" & msImage2ID & "', " _
                                                & "getdate(), " & mcMisc.User & ", getdate(), " & mcMisc.User
                Else
                    aTS_List(1).Sql = aTS_List(1).Sql & " null, " _
                                            & "getdate(), " & mcMisc.User & ", getdate(), " & mcMisc.User
                End If
                aTS_List(1).Sql = aTS_List(1).Sql & " FROM person_payer_ins_cards where person_payer_id = '" & msPersonPayerID & "' "
                nError = mcMisc.Process(mcODBC.DBExecManyTS(aTS_List, False))

                ' Reloads the card list, so the new card appears in seq_nbr order and the first
                ' card is selected.
                SQL(SQLCallTypes.ngSQLGetInsCard)
            ' Rewrites the description and both image IDs of the card selected in mclstInsCards.
            ' The card is identified by the ins_card_id in column 0 of the selected row, which
            ' ngSQLGetInsCard loads as the first column.
            Case SQLCallTypes.ngSQLUpdateInsCard
                ReDim aTS_List(1)
                aTS_List(1) = New MITAREXTransTSType


                aTS_List(1).Sql = "UPDATE person_payer_ins_cards SET " &
                    "description = '" & mcODBC.DBCheckSingleQuotes(msImageDesc) & "', " &
                    "card_front_image_id = '"
                aTS_List(1).Sql = aTS_List(1).Sql & msImage1ID & "' "
                If Len(msImage2ID) > 0 Then
                    aTS_List(1).Sql = aTS_List(1).Sql & ", card_back_image_id = '" & msImage2ID & "' "
                Else
                    ' An empty back image ID writes null, so removing the back image clears the
                    ' stored value instead of keeping the old one.
                    aTS_List(1).Sql = aTS_List(1).Sql & ", card_back_image_id = null "
                End If
                aTS_List(1).Sql = aTS_List(1).Sql & "WHERE ins_card_id = '" _
                            & mclstInsCards.TextMatrix(mclstInsCards.ListIndex, 0) & "' "
                aTS_List(1).Signature = -2
                nError = mcMisc.Process(mcODBC.DBExecManyTS(aTS_List, False))

                SQL(SQLCallTypes.ngSQLGetInsCard)
            ' Lists this person payer's cards by seq_nbr, joining user_mstr twice: um1 for
            ' modified_by and um2 for created_by. Both are inner joins, so a card whose creator or
            ' modifier has no user_mstr row is not listed.
            Case SQLCallTypes.ngSQLGetInsCard
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "person_payer_ins_cards ppic, user_mstr um1, user_mstr um2"
                    .Where = "where ppic.person_payer_id = '" & msPersonPayerID & "' " &
                                "and um1.user_id = ppic.modified_by and um2.user_id = ppic.created_by"
                    .Columns = "ppic.ins_card_id, ppic.card_front_image_id, ppic.card_back_image_id, " &
                                "ppic.seq_nbr, ppic.description, ppic.modify_timestamp, " &
                                "um1.first_name, um1.mi, um1.last_name, ppic.create_timestamp, " &
                                "um2.first_name, um2.mi, um2.last_name"

                    .FormatCol(1) = TransTypeFormat.mmFormatUpperCase
                    .FormatCol(2) = TransTypeFormat.mmFormatUpperCase
                    .FormatCol(3) = TransTypeFormat.mmFormatUpperCase
                    .FormatCol(4) = TransTypeFormat.mmFormatInt
                    .FormatCol(6) = TransTypeFormat.MMFormatDateTime
                    .FormatCol(7) = TransTypeFormat.mmFormatFullName
                    .FormatCol(8) = TransTypeFormat.MMFormatDateTime
                    .FormatCol(9) = TransTypeFormat.mmFormatFullName
                    .OrderBy = "order by seq_nbr"
                End With
                nError = mcMisc.Process(mcODBC.DBTransMulti(mclstInsCards, mcTrans, nMethod, nNbr))

                ' When any card is found, the first row is selected and shown through ShowInsCard.
                ' With none, no card is shown.
                If nNbr > 0 Then
                    mclstInsCards.Selected(0) = True
                    ShowInsCard(CShort(mclstInsCards.ListIndex))
                End If

            ' Fills mclstAuths with this patient's non-referral authorizations for the person
            ' payer. Then, row by row, it computes remaining encounters and remaining CPT units;
            ' ngSQLGetReferrals repeats the same steps for referral_ind 'Y'.
            Case SQLCallTypes.ngSQLGetAuthorizations
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "authorizations"
                    .Where = "where practice_id = '" & mcMisc.PracticeID & "' and " _
                                & "person_id = '" & msPatientPersonID & "' and person_payer_id = '" _
                                & msPersonPayerID & "' and referral_ind = 'N'"
                    ' The three '' columns reserve list cells 6, 7 and 8, counting from 0, for
                    ' values the loop computes: remaining encounters, authorized units and
                    ' remaining units. In the list, cell 0 is auth_code_id, 3 auth_code and 5
                    ' encounters, while FormatCol counts from 1, so FormatCol(6) formats
                    ' encounters.
                    .Columns = "auth_code_id, start_date, end_date, auth_code, referral_nbr, encounters, '', '', '',description"
                    .FormatCol(2) = TransTypeFormat.mmFormatDate
                    .FormatCol(3) = TransTypeFormat.mmFormatDate
                    .FormatCol(6) = TransTypeFormat.COLUMN_ENCOUNTERS
                    .OrderBy = "order by start_date, end_date"
                End With
                nError = mcMisc.Process(mcODBC.DBTransMulti(mclstAuths, mcTrans, nMethod, nRow))
                ' nColumn is used as the row index over the nRow rows just loaded.
                For nColumn = 0 To nRow - 1
                    'Retrieve the cpt4 codes attached to the auth_code_id
                    With mcAuth_Cpt4
                        .Init()
                        .Trans = "select"
                        .Table = "auth_cpt4"
                        .Columns = "from_cpt4_code_id, to_cpt4_code_id, rendering_id, number_of_units"
                        .Where = "where auth_code_id = '" & Trim(mclstAuths.TextMatrix(CInt(nColumn), 0)) & "' and practice_id = '" & mcMisc.PracticeID & "'"
                        .OrderBy = "order by from_cpt4_code_id"
                    End With
                    ' Loads the CPT ranges for this row's auth_code_id, ordered by
                    ' from_cpt4_code_id. Only the first row feeds the unit cells, and
                    ' bIsAuthCpt4Empty tells both helpers whether any CPT rows exist.
                    nError = mcODBC.DBLoadArray(mcAuth_Cpt4, sIDs, nMethod, nNbr)
                    If nNbr = 0 Then
                        bIsAuthCpt4Empty = True
                    Else
                        bIsAuthCpt4Empty = False
                    End If
                    ' An encounters value of '0' blanks cells 5 and 6. Otherwise, cell 6 gets
                    ' encounters minus GetNbrAuthCodeUsed; for example, 10 authorized and 3
                    ' counted give ' 7', with the leading space Str adds to non-negative numbers.
                    If Trim(mclstAuths.TextMatrix(CInt(nColumn), 5)) = "0" Then
                        mclstAuths.CellText(CInt(nColumn), 5) = Nothing
                        mclstAuths.CellText(CInt(nColumn), 6) = Nothing
                    Else
                        ' bAllUnitsUsed is False for a blank or '0' encounters value and True for
                        ' a positive count, and it is passed to GetNbrAuthCodeUsed.
                        If ((Trim(mclstAuths.TextMatrix(CInt(nColumn), 5)) = vbNullString Or Trim(mclstAuths.TextMatrix(CInt(nColumn), 5)) = "0")) Then
                            bAllUnitsUsed = False
                        ElseIf (Trim(mclstAuths.TextMatrix(CInt(nColumn), 5)) <> vbNullString And CShort(Trim(mclstAuths.TextMatrix(CInt(nColumn), 5))) > 0) Then
                            bAllUnitsUsed = True
                        End If

                        sValue = Trim(mclstAuths.TextMatrix(CInt(nColumn), 5))
                        nUnitsUsed = CShort(sValue) - _
                           GetNbrAuthCodeUsed(Trim(mclstAuths.TextMatrix(CInt(nColumn), 3)), Trim(mclstAuths.TextMatrix(CInt(nColumn), 0)), False, bIsAuthCpt4Empty, bAllUnitsUsed)
                        mclstAuths.CellText(CInt(nColumn), 6) = Str(nUnitsUsed)
                    End If

                    ' When CPT rows exist and the first row's number_of_units is neither '0' nor
                    ' blank, cell 7 shows those units and cell 8 the units minus GetNbrUnitsUsed
                    ' for that from and to code, rendering_id and auth code. For example, 5 units
                    ' with 2 used shows 3. With no CPT rows, cells 7 and 8 keep what the query
                    ' loaded.
                    If nNbr > 0 Then
                        If Trim(sIDs(4, 1)) <> "0" And (Trim(sIDs(4, 1)) <> vbNullString) Then
                            mclstAuths.CellText(CInt(nColumn), 7) = Trim(sIDs(4, 1))
                            mclstAuths.CellText(CInt(nColumn), 8) = CStr(CShort(Trim(sIDs(4, 1))) - _
                            GetNbrUnitsUsed(Trim(sIDs(1, 1)), Trim(sIDs(2, 1)), Trim(sIDs(3, 1)), CShort(Trim(sIDs(4, 1))), _
                                            mclstAuths.TextMatrix(CInt(nColumn), 3), _
                                            Trim(mclstAuths.TextMatrix(CInt(nColumn), 0)), False, bIsAuthCpt4Empty))
                        Else
                            mclstAuths.CellText(CInt(nColumn), 7) = Nothing
                            mclstAuths.CellText(CInt(nColumn), 8) = Nothing
                        End If

                    End If
                Next nColumn

                ' Tab 4 shows the pLeafSmall picture only when at least one authorization was
                ' loaded, and it is cleared otherwise.
                If nRow > 0 Then
                    tabIns.TabPicture(4) = pLeafSmall
                Else
                    tabIns.TabPicture(4) = Nothing
                End If

            ' Same flow as ngSQLGetAuthorizations, but for referral_ind 'Y' rows into mclstRefs.
            ' It passes True to both helpers where the authorization branch passes False, and it
            ' marks tab 5.
            Case SQLCallTypes.ngSQLGetReferrals
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "authorizations"
                    .Where = "where practice_id = '" & mcMisc.PracticeID & "' and " _
                                & "person_id = '" & msPatientPersonID & "' and person_payer_id = '" _
                                & msPersonPayerID & "' and referral_ind = 'Y'"
                    .Columns = "auth_code_id, start_date, end_date, auth_code, referral_nbr, encounters, '', '', '',description"
                    .FormatCol(2) = TransTypeFormat.mmFormatDate
                    .FormatCol(3) = TransTypeFormat.mmFormatDate
                    .FormatCol(6) = TransTypeFormat.COLUMN_ENCOUNTERS
                    .OrderBy = "order by start_date, end_date"
                End With
                nError = mcMisc.Process(mcODBC.DBTransMulti(mclstRefs, mcTrans, nMethod, nRow))
                For nColumn = 0 To nRow - 1
                    'Fetching the cpt4 code attached to the auth_code_id
                    With mcAuth_Cpt4
                        .Init()
                        .Trans = "select"
                        .Table = "auth_cpt4"
                        .Columns = "from_cpt4_code_id, to_cpt4_code_id, rendering_id, number_of_units"
                        .Where = "where auth_code_id = '" & Trim(mclstRefs.TextMatrix(CInt(nColumn), 0)) & "' and practice_id = '" & mcMisc.PracticeID & "'"
                        .OrderBy = "order by from_cpt4_code_id"
                    End With
                    nError = mcODBC.DBLoadArray(mcAuth_Cpt4, sIDs, nMethod, nNbr)
                    If nNbr = 0 Then
                        bIsAuthCpt4Empty = True
                    Else
                        bIsAuthCpt4Empty = False
                    End If
                    If Trim(mclstRefs.TextMatrix(CInt(nColumn), 5)) = "0" Then
                        mclstRefs.CellText(CInt(nColumn), 5) = Nothing
                        mclstRefs.CellText(CInt(nColumn), 6) = Nothing
                    Else
                        If (Trim(mclstRefs.TextMatrix(CInt(nColumn), 5)) = vbNullString Or Trim(mclstRefs.TextMatrix(CInt(nColumn), 5)) = "0") Then
                            bAllUnitsUsed = False
                        ElseIf Trim(mclstRefs.TextMatrix(CInt(nColumn), 5)) <> vbNullString And CShort(Trim(mclstRefs.TextMatrix(CInt(nColumn), 5))) > 0 Then
                            bAllUnitsUsed = True
                        End If

                        sValue = Trim(mclstRefs.TextMatrix(CInt(nColumn), 5))
                        nUnitsUsed = CShort(sValue) - _
                           GetNbrAuthCodeUsed(Trim(mclstRefs.TextMatrix(CInt(nColumn), 3)), Trim(mclstRefs.TextMatrix(CInt(nColumn), 0)), True, bIsAuthCpt4Empty, bAllUnitsUsed)
                        mclstRefs.CellText(CInt(nColumn), 6) = Str(nUnitsUsed)
                    End If

                    If nNbr > 0 Then
                        If Trim(sIDs(4, 1)) <> "0" And (Trim(sIDs(4, 1)) <> vbNullString) Then
                            mclstRefs.CellText(CInt(nColumn), 7) = Trim(sIDs(4, 1))
                            mclstRefs.CellText(CInt(nColumn), 8) = CStr(CShort(Trim(sIDs(4, 1))) - _
                            GetNbrUnitsUsed(Trim(sIDs(1, 1)), Trim(sIDs(2, 1)), Trim(sIDs(3, 1)), CShort(Trim(sIDs(4, 1))), _
                                            mclstRefs.TextMatrix(CInt(nColumn), 3), Trim(mclstRefs.TextMatrix(CInt(nColumn), 0)), True, bIsAuthCpt4Empty))
                        Else
                            mclstRefs.CellText(CInt(nColumn), 7) = Nothing
                            mclstRefs.CellText(CInt(nColumn), 8) = Nothing
                        End If

                    End If
                Next nColumn

                If nRow > 0 Then
                    tabIns.TabPicture(5) = pLeafSmall
                Else
                    tabIns.TabPicture(5) = Nothing
                End If


            ' Lists the eligibility and referral inquiries for this patient and person payer,
            ' newest response first. Each transaction is joined to its response through
            ' submit_number = response_id and to the user who created it.
            Case SQLCallTypes.ngSQLGetEligRef
                With mcTrans
                    .Init()
                    .Trans = "select"
                    ' inquiry_type is selected twice: the third column is decoded through
                    ' ct_elig_ref_inq_type, and the last copy has no code list. The three provider
                    ' name columns also appear twice, each group with its own full-name format.
                    .Columns = "t.submit_number, r.create_timestamp, t.inquiry_type, t.status, " & _
                                "t.subscriber_fname, t.subscriber_mname, t.subscriber_lname, " & _
                                    "r.payer_name, " & _
                                "t.pro_fname, t.pro_mname, t.pro_lname, t.pro_fname, t.pro_mname, t.pro_lname, " & _
                                "r.rejection_definition, r.followup_action, t.note, " & _
                                "u.last_name, u.mi, u.first_name, t.payer_id, t.person_id, " & _
                                "t.insured_person_id, t.trans_id, t.person_payer_id, " & _
                                "t.inquiry_type"
                    .Table = "elig_ref_transactions t, elig_ref_responses r, user_mstr u"
                    .Where = "where t.practice_id = '" & mcMisc.PracticeID & "' and " _
                                & "t.person_id = '" & msPatientPersonID & "' and " _
                                & " t.person_payer_id = '" _
                                & msPersonPayerID & "' and t.submit_number = r.response_id and " _
                                & " u.user_id = t.created_by"
                    .FormatCol(2) = TransTypeFormat.MMFormatDateTime
                    .FormatCol(5) = TransTypeFormat.mmFormatFullName
                    .FormatCol(7) = TransTypeFormat.mmFormatFullName
                    .FormatCol(8) = TransTypeFormat.mmFormatFullName
                    .FormatCol(12) = TransTypeFormat.mmFormatFullName
                    .CodeListFile(3) = "ct_elig_ref_inq_type"
                    .CodeListFile(4) = "ct_elig_ref_status"
                    .OrderBy = "order by r.create_timestamp DESC"
                End With
                nError = mcMisc.Process(mcODBC.DBTransMulti(mclstElig, mcTrans, nMethod, nNbr))
                ' Tab 6 shows the leaf picture only when rows were found.
                If nNbr > 0 Then
                    tabIns.TabPicture(6) = pLeafSmall
                Else
                    tabIns.TabPicture(6) = Nothing
                End If

            ' Deletes the copay row selected in mclstCoPays and its specialty rows. Both
            ' statements are keyed by the person_payer_copay_id in column 0 of the selected row
            ' and sent together in one DBExecManyTS call, with ReDim aTS_List(2) providing slots 1
            ' and 2.
            Case SQLCallTypes.ngSQLDeleteCopay
                ReDim aTS_List(2)
                aTS_List(1) = New MITAREXTransTSType
                aTS_List(1).Sql = "DELETE FROM person_payer_copay where person_payer_copay_id = '" _
                                            & mclstCoPays.TextMatrix(mclstCoPays.ListIndex, 0) & "'"

                aTS_List(2) = New MITAREXTransTSType
                aTS_List(2).Sql = "DELETE FROM person_payer_copay_specialty where person_payer_copay_id = '" _
                                            & mclstCoPays.TextMatrix(mclstCoPays.ListIndex, 0) & "'"
                nError = mcMisc.Process(mcODBC.DBExecManyTS(aTS_List, False))

            ' Loads this patient's benefit records for the payer and person payer, newest first.
            ' For each record it gathers the procedure descriptions, then builds one tab-separated
            ' row per record for mclstEligibilityBenefit.
            Case SQLCallTypes.ngSQLGetEligibilityBenefit
                With mcTrans
                    .Init()
                    .Trans = "select"
                    ' The select list has 25 items, counting the trailing null. That null reserves
                    ' a slot in each aEligData row, which the loop fills with the joined procedure
                    ' descriptions. The third item joins last name, a space and first name through
                    ' GetDBConcat, and each Y/N flag becomes 'Yes', 'No' or a single space.
                    .Columns = "t.Benefit_info_id,t.modify_timestamp,u.last_name " _
                                       & mcODBC.GetDBConcat() & " ' ' " _
                                        & mcODBC.GetDBConcat() & " u.first_name,t.Spoke_with,gm.description," _
                                        & "case when t.Eligible_for_dos = 'Y' then 'Yes' when t.Eligible_for_dos = 'N' then 'No' else ' ' end ," _
                                        & "case when t.pre_auth_req = 'Y' then 'Yes' When t.pre_auth_req = 'N' then 'No' else ' ' end ," _
                                        & "t.PCP_name, case when t.Patient_restricted_pcp = 'Y' then 'Yes' when t.Patient_restricted_pcp = 'N' then 'No' else ' ' end ," _
                                        & "t.Medical_group,t.Assigned_hospital," _
                                        & "case when t.Pre_existing_cond = 'Y' then 'Yes' when t.Pre_existing_cond = 'N' then 'No' else ' ' end , " _
                                        & "case when t.Pre_existing_cover = 'Y' then 'Yes' when t.Pre_existing_cover = 'N' then 'No' else  ' ' end, " _
                                        & "m.mstr_list_item_desc, " _
                                        & "case when t.Benefit_covered='Y' then 'Yes' when t.Benefit_covered='N' then 'No' else ' ' end , " _
                                        & "case when t.Svcs_covered_diag = 'Y' then 'Yes' when t.Svcs_covered_diag = 'N' then 'No' else ' ' end, " _
                                        & "case when t.Repair_replace_covered = 'Y' then 'Yes' when t.Repair_replace_covered = 'N' then 'No' else  ' ' end  , " _
                                        & "case when t.Proc_approval_req = 'Y' then 'Yes' when t.Proc_approval_req = 'N' then 'No' else ' ' end , " _
                                        & "case when t.Pre_auth_req = 'Y' then 'Yes' when t.Pre_auth_req = 'N' then 'No' else ' ' end  ," _
                                        & "t.Ins_qn1,t.Ins_qn2, t.notes,pe.enc_nbr,pe.enc_id,null"
                    .Table = "person_payer_benefit_info t inner join user_mstr u on t.modified_by = u.user_id  " _
                             & "left outer join patient_encounter pe on pe.enc_id= t.enc_id " _
                              & "left outer Join mstr_lists m on t.Type_of_benefit_id = m.mstr_list_item_id " _
                              & " and m.mstr_list_type = 'type_of_benefit' and m.delete_ind = 'N' " _
                            & "left outer join group_mstr gm  on  gm.group_id=t.Billing_group "
                    .Where = "where t.person_id = '" & msPatientPersonID & "' and t.payer_id = '" & msPayerID & "' and " & " t.person_payer_id = '" & msPersonPayerID & "' "

                    .OrderBy = "order by t.create_timestamp DESC"
                    .FormatCol(2) = TransTypeFormat.MMFormatDateTime
                End With
                ' nMethod is set by this load and later used as the column index for the joined
                ' descriptions. The inner load passes nTmpLen in that position, which leaves
                ' nMethod as this load set it.
                nError = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, aEligData, nMethod, nElibCnt))

                If nElibCnt > 0 Then
                    For nCnt = 1 To nElibCnt
                        sBnftint = aEligData(1, nCnt)
                        'Retrieve the cpt4 codes attached to the benifit_info_id
                        With mcTrans
                            .Init()
                            .Trans = "select"
                            .Table = "service_item_mstr sim inner join person_payer_benefit_cpt4 ppbc on sim.service_item_id = ppbc.Service_item_id and sim.service_item_lib_id = ppbc.Service_item_library_id "
                            .Columns = "sim.description"
                            ' One query per benefit record, keyed by the benefit_info_id in column
                            ' 1 of that record.
                            .Where = "where ppbc.benefit_info_id = '" & sBnftint & "'"
                        End With
                        nError = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, aTemp, nTmpLen, nTempRow))
                        sTempOutputData = ""
                        If nTempRow > 0 Then
                            ' Descriptions are joined with ';', and Remove drops the trailing one,
                            ' so 'Office visit' and 'X-ray' give 'Office visit;X-ray'. A record
                            ' with no procedures keeps whatever the outer load put in that slot.
                            For nCnt2 = 1 To nTempRow
                                sTempOutputData = sTempOutputData & aTemp(1, nCnt2) & ";"
                            Next
                            aEligData(nMethod, nCnt) = sTempOutputData.Remove(Len(sTempOutputData) - 1)
                        End If
                    Next

                    ' The list is cleared only when at least one record was found. With no
                    ' records, rows from an earlier load stay in the list.
                    mclstEligibilityBenefit.Clear()

                    For nCnt = 1 To nElibCnt
                        '24 column data of the benefit for listbox to display
                        sTempOutputData = Trim(aEligData(1, nCnt)) & vbTab & Trim(aEligData(2, nCnt)) &
                            vbTab & Trim(aEligData(3, nCnt)) & vbTab

                        'Add the PCP name column when the patient responsibility preference is enabled
                        If (mbPatResponsibiltyEnabled AndAlso mcODBC.GetPracticePref(PreferenceKeyID.patResElRefPcpName, False).ToString.Trim.ToUpper = "Y") Then
                            ' When mbPatResponsibiltyEnabled is set and the patResElRefPcpName
                            ' preference is 'Y', the 23rd selected value is inserted as the fourth
                            ' field. AndAlso skips the preference lookup when the flag is off.
                            sTempOutputData = sTempOutputData & Trim(aEligData(23, nCnt)) & vbTab
                        End If

                        ' Fields are tab separated and taken from the select list by index.
                        ' The joined procedure descriptions (column nMethod) are placed after
                        ' field 18. When the preference is on, aEligData(23, ...) is inserted as
                        ' the fourth field, which shifts every later list column by one.
                        sTempOutputData = sTempOutputData & Trim(aEligData(4, nCnt)) & vbTab & Trim(aEligData(5, nCnt)) & vbTab & _
                            Trim(aEligData(6, nCnt)) & vbTab & _
                            Trim(aEligData(7, nCnt)) & vbTab & _
                            Trim(aEligData(8, nCnt)) & vbTab & Trim(aEligData(9, nCnt)) & vbTab & Trim(aEligData(10, nCnt)) & vbTab & _
                            Trim(aEligData(11, nCnt)) & vbTab & Trim(aEligData(12, nCnt)) & vbTab & _
                            Trim(aEligData(13, nCnt)) & vbTab & Trim(aEligData(14, nCnt)) & vbTab & Trim(aEligData(15, nCnt)) & vbTab & _
                            Trim(aEligData(16, nCnt)) & vbTab & Trim(aEligData(17, nCnt)) & vbTab & _
                            Trim(aEligData(18, nCnt)) & vbTab & Trim(aEligData(nMethod, nCnt)) & vbTab & Trim(aEligData(19, nCnt)) & vbTab & _
                            Trim(aEligData(20, nCnt)) & vbTab & Trim(aEligData(21, nCnt)) & vbTab & Trim(aEligData(22, nCnt)) & vbTab & Trim(aEligData(24, nCnt))

                        mclstEligibilityBenefit.AddItem(sTempOutputData)
                    Next
                End If


            Case SQLCallTypes.ngSQLGetFinanacialInfo


                With mcTrans
                    .Init()
                    .Trans = "select"
                    ' Positions used below: 1 financial_info_id, 2 modify_timestamp, 3 user name,
                    ' 4 spoke_with, 14 percent_of_coverage, 18 per_of_cov_aft_out_of_poc, 19
                    ' direct_pay as Yes/No, 21 enc_nbr and 22 enc_id.
                    .Columns = "t.financial_info_id,t.modify_timestamp, u.last_name " _
                                        & mcODBC.GetDBConcat() & " ' ' " _
                                        & mcODBC.GetDBConcat() & " u.first_name,t.Spoke_with," _
                                        & "t.verify_date,t.lifetime_benefit_limit_apply, " _
                                        & "t.lifetime_benefit_limit,t.lifetime_benefit_limit_met," _
                                        & "t.annual_benefit_limit_apply,t.annual_benefit_limit," _
                                        & "t.annual_benefit_limit_met,t.deductible_amt,t.deductible_amt_met, " _
                                        & "t.percent_of_coverage,t.annual_out_of_pocket_max_apply," _
                                        & "t.annual_out_of_pocket_max,t.annual_out_of_pocket_met," _
                                        & "t.per_of_cov_aft_out_of_poc," _
                                        & "case when t.direct_pay = 'Y' then 'Yes' When t.direct_pay = 'N' then 'No' else ' ' end," _
                                        & "t.notes,pe.enc_nbr,pe.enc_id"
                    .Table = "person_payer_fin_info t inner join  user_mstr u on t.modified_by = u.user_id " _
                                & "left outer join patient_encounter pe on pe.enc_id= t.enc_id "
                    .Where = "where t.person_id = '" & msPatientPersonID & "' and t.payer_id = '" & msPayerID & "' and " & " t.person_payer_id = '" & msPersonPayerID & "' "

                    .OrderBy = "order by t.create_timestamp DESC"
                    .FormatCol(2) = TransTypeFormat.MMFormatDateTime
                    .FormatCol(5) = TransTypeFormat.mmFormatDate
                    .FormatCol(6) = TransTypeFormat.mmFormatMoney
                    .FormatCol(7) = TransTypeFormat.mmFormatMoney
                    .FormatCol(8) = TransTypeFormat.mmFormatMoney
                    .FormatCol(9) = TransTypeFormat.mmFormatMoney
                    .FormatCol(10) = TransTypeFormat.mmFormatMoney
                    .FormatCol(11) = TransTypeFormat.mmFormatMoney
                    .FormatCol(13) = TransTypeFormat.mmFormatMoney
                    .FormatCol(14) = TransTypeFormat.mmFormatMoney
                End With
                nError = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, aFinData, nMethod, nFinCnt))
                ' Unlike the benefit branch, this list is cleared even when no rows come back, so
                ' an empty result leaves it empty.
                mclstFinancialInfo.Clear()

                For nCnt = 1 To nFinCnt
                    'Column data of the financial information for listbox to display
                    sTempOutputData = Trim(aFinData(1, nCnt)) & vbTab & Trim(aFinData(2, nCnt)) &
                        vbTab & Trim(aFinData(3, nCnt)) & vbTab

                    'Add the verified-by column when the patient responsibility preference is enabled
                    If (mbPatResponsibiltyEnabled AndAlso mcODBC.GetPracticePref(PreferenceKeyID.patResFinInfoVerifBy, False).ToString.Trim.ToUpper = "Y") Then
                        ' When mbPatResponsibiltyEnabled is set and the patResFinInfoVerifBy
                        ' preference is 'Y', the 21st selected value is added as the fourth field,
                        ' shifting every later list field by one.
                        sTempOutputData = sTempOutputData & Trim(aFinData(21, nCnt)) & vbTab
                    End If

                    ' Coverage percentages get a suffix: position 14 ends in ' % ' and position 18
                    ' in '%', so 80 shows as '80 % ' and 100 as '100%'.
                    sTempOutputData = sTempOutputData & Trim(aFinData(4, nCnt)) & vbTab & Trim(aFinData(5, nCnt)) & vbTab & _
                        Trim(aFinData(6, nCnt)) & vbTab & _
                        Trim(aFinData(7, nCnt)) & vbTab & _
                        Trim(aFinData(8, nCnt)) & vbTab & Trim(aFinData(9, nCnt)) & vbTab & Trim(aFinData(10, nCnt)) & vbTab & _
                        Trim(aFinData(11, nCnt)) & vbTab & Trim(aFinData(12, nCnt)) & vbTab & _
                        Trim(aFinData(13, nCnt)) & vbTab & Trim(aFinData(14, nCnt)) & " % " & vbTab & Trim(aFinData(15, nCnt)) & vbTab & _
                        Trim(aFinData(16, nCnt)) & vbTab & Trim(aFinData(17, nCnt)) & vbTab & _
                        Trim(aFinData(18, nCnt)) & "%" & vbTab & Trim(aFinData(19, nCnt)) & vbTab & Trim(aFinData(20, nCnt)) & vbTab & Trim(aFinData(22, nCnt))

                    mclstFinancialInfo.AddItem(sTempOutputData)
                Next

            Case Else
                    ' Any mode not handled above is passed on to SQLActivateDate.
                    SQLActivateDate(eMode)
        End Select

        ' Runs after every branch, including the Exit Select when a duplicate insert is declined,
        ' releasing the local objects this method created.
        mcAuth_Cpt4 = Nothing
        aTS_List = Nothing
        mcClaimMisc = Nothing
        mcScanner = Nothing
    End Sub

End Class
