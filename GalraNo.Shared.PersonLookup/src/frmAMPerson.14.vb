' Fills the person maintenance form with one person's data, choosing one of three paths in
' GetPersonData. The first path hands off to GetPersonEMPIData when external MPI mode is on and no
' duplicate is pending. The second copies member fields into the controls when there is no person
' id. The third reads from the database. On that path one shared mcTrans object is reset with Init
' and refilled before each query, and moTrans slots tie controls to result columns, so each
' query's Vars must be read before the next Init. After the reads it arranges the contact rows,
' loads the picture, races, status and client-defined fields, then calls the other loaders.
#Region "Imports"
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
#End Region

Partial Friend Class frmAMPerson
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
 
#Region "Declarations"

#End Region

	'-----------------------------------------------------------------------------
	' This routine is called to populate the form and screen arrays with the data
	' for update.
	' Declarations: None
	' Called by: cmdPrevious_Click, Form_Load
	' Calls: LoadRelationListBox
	'-----------------------------------------------------------------------------
	Private Sub GetPersonData()
		Dim sDescription As String = String.Empty
		Dim liReturn As Short 'DAO.OleStatusConstants
		Dim lsPatientID As String = String.Empty 'Contains person_seq value
		Dim lsPractice As String = String.Empty 'Contains pcp id
		Dim lsContactPref As String = String.Empty 'Contains contact pref id
		Dim lcPrivacyDirtyInd As Char 'Notify pref indicator
		Dim lsRaces(,) As String 'Holds race
		Dim liRaceColCount As Short 'number of columns
		Dim liRaceRowCount As Integer 'number of rows
		Dim liLoop As Integer
		Dim i As Short
		Dim lsUDS2 As String
        Dim litempindex As Integer

        ' The external path runs only when no duplicate problem is pending. In the duplicate case
        ' the database branch runs first, and GetPersonEMPIData is applied once at its end so the
        ' incoming data overlays the stored values.
        If mbExternalMPIMode And Not mbPrevEMPIDupeProb Then
            GetPersonEMPIData()
        ElseIf msPersonID = vbNullString Then 'update partial demographics if it exists
            'If we haven't got a person then fill in the data from the merge
            'This is a hack right now
            txtLast.Text = msLastName
            ' With no person id there is nothing to query, so the member fields, presumably set by
            ' the caller, are copied straight into the controls.
            txtFirst.Text = msFirstName
            txtMiddle.Text = msMiddleName
            txtBirthDate.Text = msBirthDate
            If msSex = vbNullString Then  'Not specified
                ' An empty sex value clears the selection rather than searching for an empty
                ' string, which keeps an earlier selection from staying on screen.
                cboSex.ListIndex = -1
            Else
                gcMisc.ComboFindString(cboSex, msSex, Nothing)
            End If

            txtSSN.Text = msSSN
            ' Index 0 of the control arrays is the primary address and home phone row, and index 1
            ' of txtContactPhone and txtContactExt is the day phone row, matching the slots used
            ' by the database branch.
            txtAddress1(0).Text = msAddressLine1
            txtAddress2(0).Text = msAddressLine2
            txtContactPhone(0).Text = msHomePhone
            txtCity(0).Text = msCity
            If msState = vbNullString Then  'Not specified
                ' The state combo follows the same rule as the sex combo: an empty value clears
                ' the selection and any other value is found with ComboFindString.
                cboState(0).ListIndex = -1
            Else
                gcMisc.ComboFindString(cboState(0), msState, Nothing)
            End If
            txtZip(0).Text = msZip
            txtContactPhone(1).Text = msWorkPhone
            txtContactExt(1).Text = msWorkPhoneExt
            txtMothersMaidenName.Text = msMothersMaidenName


        Else
            'Retrieve data for update
            Dim lsPersonIDSql As String = Replace(msPersonID, "'", "''")
            ' Doubling single quotes lets the ids sit inside the quoted string literals of the
            ' WHERE clauses below, so an id such as O'Hara becomes O''Hara.
            Dim lsPatientPersonIDSql As String = Replace(msPatientPersonID, "'", "''")
            ' The first query reads only VarColumns, so the values land in mcTrans.Vars in column
            ' order: Vars(1) is contact_seq, Vars(2) is contact_pref_id and Vars(3) is
            ' notific_pref_ind.
            With mcTrans
                .Init()
                .Trans = "Select"
                .Table = "person "
                .VarColumns = "contact_seq, contact_pref_id, notific_pref_ind " 'Get the contact seq, ret code must be 0
                .Where = "where person.person_id = '" & lsPersonIDSql & "' "
                .CodeListFile(2) = "mf_contact_pref_mstr,description,contact_pref_id"
            End With
            ' No control slots are bound for this query, and the three Vars must be copied out
            ' before the next Init reuses mcTrans.
            liReturn = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
            lsPatientID = mcTrans.Vars(1)
            lsContactPref = mcTrans.Vars(2)

            'Added notify pref ind to fix error when inserting the notific_pref_ind 
            'INTO table after importing data
            lcPrivacyDirtyInd = CChar(mcTrans.Vars(3))
            ' The second query fills both the controls, through the numbered Columns, and Vars,
            ' through VarColumns. Its Vars are read long after this call, from the picture to the
            ' provider fields, because no Init runs between them.
            With mcTrans
                .Init()
                .Trans = "Select"
                ' The practice filter sits in the ON clause of the LEFT OUTER JOIN rather than in
                ' WHERE. The person row is therefore still returned when no patient row exists for
                ' this practice, and patient.person_id then comes back empty.
                .Table = "person LEFT OUTER JOIN patient ON person.person_id = patient.person_id and patient.practice_id = '" & gcMisc.PracticeID & "' "
                .Columns = "ssn, prior_last_name, last_name, first_name, " &
                           "middle_name, date_of_birth, sex, " &
                           "home_phone, address_line_1, address_line_2, city, state, " &
                           "zip, country_id, county_id, expired_date, prefix_id, " &
                           "language_id, religion_id, " &
                           "church_id, marital_status, student_status, " &
                           "expired_ind, smoker_ind, veteran_ind, " &
                           "date_of_birth, day_phone, day_phone_ext, " &
                           "email_address, privacy_notice_notes, " &
                           "privacy_notice_issued, privacy_notice_received, privacy_notice_code_id, " &
                           "sec_address_line_1, sec_address_line_2, sec_city, sec_state, sec_zip, " &
                           "sec_country_id, sec_county_id, sec_home_phone, " &
                           "alt_phone, alt_phone_ext, " &
                           "int_home_phone, int_work_phone, int_zip, " &
                           " uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, " &
                           "uds_primary_med_coverage_id, " &
                           "nickname, other_id_number, patient.med_rec_nbr, " &
                           "home_phone_comment, day_phone_comment, " &
                           "alt_phone_comment, sec_home_phone_comment, email_address_comment, " &
                           "contact_alert_ind, contact_pref_id, uds_pub_hsng_pri_care_id, uds_school_hlth_ctr_id, self_pay_ind, suffix_id, ethnicity_id, " &
                           "uds_tribal_affiliation_id, uds_blood_quantum_id, uds_veteran_status, uds_consent_to_treat_ind, " &
                           "community_code_id, uds_ihs_elig_status_id, uds_tribal_class_id, uds_decendancy_id, uds_consent_to_treat_date, " &
                           "mothers_maiden_name, cell_phone, cell_phone_comment, address_type_id, sec_address_type_id,birth_mothers_lname,birth_mothers_fname,birth_mothers_mname, " &
                           "email_ind, phone_ind, portal_ind, sms_ind, voice_ind, optout_ind,default_location_id "
                ' The VarColumns order fixes the Vars indexes used later: 1 is patient.person_id,
                ' 2 is image_id, 3 and 4 are the primary care provider id and name, 5 is
                ' contact_seq, and 6 and 7 are the dental provider id and name.
                .VarColumns = "patient.person_id, image_id, primarycare_prov_id, primarycare_prov_name, contact_seq, primary_dental_prov_id, primary_dental_prov_name "
                .Where = "where person.person_id = '" & lsPersonIDSql & "' "

                ' Each moTrans slot number matches the position of a column in the Columns list
                ' above. Slot 1 is ssn, slot 26 is the second date_of_birth, and slot 89 is
                ' default_location_id. Adding or removing a column shifts every later slot, so
                ' slots and columns must be changed together.
                moTrans(1) = txtSSN
                moTrans(2) = txtPrev
                moTrans(3) = txtLast
                moTrans(4) = txtFirst
                moTrans(5) = txtMiddle
                moTrans(6) = txtBirthDate
                ' FormatCol and CodeListFile are keyed by the same slot number. A CodeListFile
                ' entry names the list or master table used to turn the stored id into the combo's
                ' entry.
                .FormatCol(6) = TransTypeFormat.ngDate
                moTrans(7) = cboSex
                .CodeListFile(7) = "ct_sex"
                moTrans(8) = txtContactPhone(0)
                moTrans(9) = txtAddress1(0)
                moTrans(10) = txtAddress2(0)
                moTrans(11) = txtCity(0)
                moTrans(12) = cboState(0)
                .CodeListFile(12) = "ct_state"
                moTrans(13) = txtZip(0)
                moTrans(14) = cboCountry(0)
                .CodeListFile(14) = "ml_country"
                moTrans(15) = cboCounty(0)
                .CodeListFile(15) = "ml_county"
                moTrans(16) = txtExpDate
                .FormatCol(16) = TransTypeFormat.ngDate
                moTrans(18) = cboLang
                .CodeListFile(18) = "ml_language"
                moTrans(19) = cboReligion
                .CodeListFile(19) = "ml_religion"
                moTrans(20) = cboChurch
                .CodeListFile(20) = "ml_church"
                moTrans(21) = cboMrtlStat
                moTrans(22) = cboStudStat
                moTrans(23) = chkExpired
                moTrans(24) = chkSmoker
                moTrans(25) = chkVet
                moTrans(26) = txtAge
                ' Slot 26 reads date_of_birth a second time, feeding txtAge with the expression
                ' format instead of the date format used for txtBirthDate in slot 6.
                .FormatCol(26) = TransTypeFormat.ngExpression
                moTrans(27) = txtContactPhone(1)
                moTrans(28) = txtContactExt(1)
                moTrans(29) = txtContactEmail
                moTrans(30) = txtNoticeNotes
                moTrans(31) = txtNoticeSent
                .FormatCol(31) = TransTypeFormat.ngDate
                moTrans(32) = txtNoticeReceived
                .FormatCol(32) = TransTypeFormat.ngDate
                moTrans(33) = cboNotice
                .CodeListFile(33) = "ML_privacy_notice"
                moTrans(34) = txtAddress1(1)
                moTrans(35) = txtAddress2(1)
                moTrans(36) = txtCity(1)
                moTrans(37) = cboState(1)
                .CodeListFile(37) = "ct_state"
                moTrans(38) = txtZip(1)
                moTrans(39) = cboCountry(1)
                .CodeListFile(39) = "ml_country"
                moTrans(40) = cboCounty(1)
                .CodeListFile(40) = "ml_county"
                moTrans(41) = txtContactPhone(3) 'int home phone
                moTrans(42) = txtContactPhone(2) 'int work phone
                moTrans(43) = txtContactExt(2) 'int work phone ext
                moTrans(44) = txtIntHomePhone
                ' This slot is addressed by the named constant rather than a literal. It falls
                ' between slot 44 (int_home_phone) and slot 46 (int_zip) in the assignment order.
                moTrans(ngSearchLeftOffset) = txtIntWorkPhone
                moTrans(46) = txtIntZip
                moTrans(47) = cboUDS(0)
                .CodeListFile(47) = "ml_uds_homeless_status"
                moTrans(48) = cboUDS(1)
                .CodeListFile(48) = "ml_uds_migrant_worker_status"
                moTrans(49) = cboUDS(2)
                .CodeListFile(49) = "ml_uds_language_barrier"
                moTrans(50) = txtSearchUDS
                ' The primary medical coverage column uses the payer master table, giving name and
                ' id, as its code list. The text shown here is searched again in
                ' mcUDSPrimaryMedCovSearch further down.
                .CodeListFile(50) = "mf_payer_mstr,payer_name,payer_id"
                moTrans(51) = txtNickname
                moTrans(52) = txtOtherIDNbr
                ' The medical record number is bound only when updating a patient. It stays
                ' editable only when the practice's medical record number preference is "C" or
                ' "D". Any other value marks the slot ngNoUpdate, so the number is shown but not
                ' written back.
                If meMode = ModificationMode.ngUpdatePatient Then
                    moTrans(53) = txtMedRec
                    If gcODBC.GetPracticePref(PreferenceKeyID.SystemMedicalRecordNumber, False) = "C" Or gcODBC.GetPracticePref(PreferenceKeyID.SystemMedicalRecordNumber, False) = "D" Then 'Assume enabled
                    Else
                        .FormatCol(53) = TransTypeFormat.ngNoUpdate
                    End If
                End If
                moTrans(54) = txtContactComment(0)
                moTrans(55) = txtContactComment(1)
                moTrans(56) = txtContactComment(2)
                moTrans(57) = txtContactComment(3)
                moTrans(58) = txtContactComment(4)
                moTrans(59) = chkContactSysAlert
                moTrans(60) = cboContactPref
                .CodeListFile(60) = "ml_contact_pref"
                moTrans(61) = cboUDS(3)
                .CodeListFile(61) = "ml_uds_pub_hsng_pri_care"
                moTrans(62) = cboUDS(4)
                .CodeListFile(62) = "ml_uds_school_hlth_ctr"
                moTrans(63) = chkSelfPay
                ' Slot 65 (ethnicity_id) goes to cboUDS(6) when the UDS1 label preference is set,
                ' and otherwise to cboEthnicity only in ethnicity mode. If neither preference is
                ' set, no control is assigned to slot 65 here, although its code list is still
                ' named.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS1Label, False) Then
                    moTrans(65) = cboUDS(6)
                Else
                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EthnicityMode, False) Then moTrans(65) = cboEthnicity
                End If
                .CodeListFile(65) = "ml_ethnicity"
                moTrans(66) = cboUDS(7)
                .CodeListFile(66) = "ml_uds_tribal_affiliation"
                moTrans(67) = cboUDS(8)
                .CodeListFile(67) = "ml_uds_blood_quantum"
                moTrans(68) = cboUDS(9)
                .CodeListFile(68) = "ct_uds_veteran_status"
                moTrans(69) = chkConsentToTreat
                moTrans(70) = cboCommCode
                .CodeListFile(70) = "ml_uds_community_code"
                moTrans(71) = cboUDS(10)
                .CodeListFile(71) = "ml_uds_IHS_elig_status"
                moTrans(72) = cboUDS(11)
                .CodeListFile(72) = "ml_uds_tribal_classification"
                moTrans(73) = cboUDS(12)
                .CodeListFile(73) = "ml_uds_decendancy"
                moTrans(74) = txtConsentToTreatDate
                .FormatCol(74) = TransTypeFormat.ngDate
                moTrans(75) = txtMothersMaidenName
                moTrans(76) = txtContactPhone(4)
                moTrans(77) = txtContactComment(5)
                moTrans(78) = cboAddressType
                .CodeListFile(78) = "ml_address_type"
                moTrans(79) = cboSecAddressType
                .CodeListFile(79) = "ml_address_type"
                ' Slots 17 (prefix_id) and 64 (suffix_id) are set out of numeric order. This is
                ' harmless because binding goes by slot number, not by the order of the
                ' assignments.
                moTrans(17) = cboPrefix
                .CodeListFile(17) = "ml_name_prefix"
                moTrans(64) = cboSuffix
                .CodeListFile(64) = "ml_name_suffix"

                moTrans(80) = txtBirthMothersLName
                moTrans(81) = txtBirthMothersFName
                moTrans(82) = txtBirthMothersMName
                ' The notification checkboxes are bound only when the first query's
                ' notific_pref_ind is "Y"; otherwise those columns do not fill any control. Slot
                ' 85 (portal_ind) is not assigned in this block.
                If lcPrivacyDirtyInd = "Y" Then
                    moTrans(83) = chkEmail
                    moTrans(84) = chkPhoneCall
                    moTrans(86) = chkSMS
                    moTrans(87) = chkVoice
                    moTrans(88) = chkOptOut
                End If
                moTrans(89) = cboImmuneHomeLocation
            End With
            ' One call reads the person row, fills every bound control and sets Vars 1 to 7 for
            ' the code below.
            liReturn = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
            ' Vars(5) is contact_seq, a string of one-letter codes that gives the display order of
            ' the contact rows.
            lsPractice = mcTrans.Vars(5)

            ' The birth mother's maiden name field shows the same value as mothers_maiden_name,
            ' copied after the load rather than bound to a slot of its own.
            txtBirthMothersMaidenName2.Text = txtMothersMaidenName.Text


            'Added to take care of older Clients Contact Data....................................

            If Len(lsPractice) > 0 Then
                ' Each character position of contact_seq picks which contact button sits in that
                ' row. The six rows are at 4065, 4425, 4785, 5145, 5505 and 5850 twips, converted
                ' to pixels. For example, "DHASEC" puts the day phone button, cmdContact(1), in
                ' the first row and the home phone button, cmdContact(0), in the second.
                Dim lsOrder1 As String = Mid$(lsPractice, 1, 1)

                ' The codes map to buttons as follows: H is 0, D is 1, A is 2, S is 3, E is 4 and
                ' C is 5. A character outside this set matches no Case and moves nothing.
                Select Case lsOrder1
                    Case "H"
                        cmdContact(0).Top = CInt(VB6.TwipsToPixelsY(4065))
                    Case "D"
                        cmdContact(1).Top = CInt(VB6.TwipsToPixelsY(4065))
                    Case "A"
                        cmdContact(2).Top = CInt(VB6.TwipsToPixelsY(4065))
                    Case "S"
                        cmdContact(3).Top = CInt(VB6.TwipsToPixelsY(4065))
                    Case "E"
                        cmdContact(4).Top = CInt(VB6.TwipsToPixelsY(4065))
                    Case "C"
                        cmdContact(5).Top = CInt(VB6.TwipsToPixelsY(4065))
                End Select

                ' Mid$ returns an empty string when the position is past the end of contact_seq. A
                ' sequence shorter than six characters therefore moves only as many buttons as it
                ' has characters, and the rest keep their designer positions.
                Dim lsOrder2 As String = Mid$(lsPractice, 2, 1)

                Select Case lsOrder2
                    Case "H"
                        cmdContact(0).Top = CInt(VB6.TwipsToPixelsY(4425))
                    Case "D"
                        cmdContact(1).Top = CInt(VB6.TwipsToPixelsY(4425))
                    Case "A"
                        cmdContact(2).Top = CInt(VB6.TwipsToPixelsY(4425))
                    Case "S"
                        cmdContact(3).Top = CInt(VB6.TwipsToPixelsY(4425))
                    Case "E"
                        cmdContact(4).Top = CInt(VB6.TwipsToPixelsY(4425))
                    Case "C"
                        cmdContact(5).Top = CInt(VB6.TwipsToPixelsY(4425))
                End Select

                ' The third row is 360 twips below the second, the same step used between the
                ' first five rows.
                Dim lsOrder3 As String = Mid$(lsPractice, 3, 1)

                Select Case lsOrder3
                    Case "H"
                        cmdContact(0).Top = CInt(VB6.TwipsToPixelsY(4785))
                    Case "D"
                        cmdContact(1).Top = CInt(VB6.TwipsToPixelsY(4785))
                    Case "A"
                        cmdContact(2).Top = CInt(VB6.TwipsToPixelsY(4785))
                    Case "S"
                        cmdContact(3).Top = CInt(VB6.TwipsToPixelsY(4785))
                    Case "E"
                        cmdContact(4).Top = CInt(VB6.TwipsToPixelsY(4785))
                    Case "C"
                        cmdContact(5).Top = CInt(VB6.TwipsToPixelsY(4785))
                End Select

                Dim lsOrder4 As String = Mid$(lsPractice, 4, 1)

                Select Case lsOrder4
                    Case "H"
                        cmdContact(0).Top = CInt(VB6.TwipsToPixelsY(5145))
                    Case "D"
                        cmdContact(1).Top = CInt(VB6.TwipsToPixelsY(5145))
                    Case "A"
                        cmdContact(2).Top = CInt(VB6.TwipsToPixelsY(5145))
                    Case "S"
                        cmdContact(3).Top = CInt(VB6.TwipsToPixelsY(5145))
                    Case "E"
                        cmdContact(4).Top = CInt(VB6.TwipsToPixelsY(5145))
                    Case "C"
                        cmdContact(5).Top = CInt(VB6.TwipsToPixelsY(5145))
                End Select

                Dim lsOrder5 As String = Mid$(lsPractice, 5, 1)

                Select Case lsOrder5
                    Case "H"
                        cmdContact(0).Top = CInt(VB6.TwipsToPixelsY(5505))
                    Case "D"
                        cmdContact(1).Top = CInt(VB6.TwipsToPixelsY(5505))
                    Case "A"
                        cmdContact(2).Top = CInt(VB6.TwipsToPixelsY(5505))
                    Case "S"
                        cmdContact(3).Top = CInt(VB6.TwipsToPixelsY(5505))
                    Case "E"
                        cmdContact(4).Top = CInt(VB6.TwipsToPixelsY(5505))
                    Case "C"
                        cmdContact(5).Top = CInt(VB6.TwipsToPixelsY(5505))
                End Select

                ' The sixth row is 345 twips below the fifth, not 360 like the steps above it.
                Dim lsOrder6 As String = Mid$(lsPractice, 6, 1)

                Select Case lsOrder6
                    Case "H"
                        cmdContact(0).Top = CInt(VB6.TwipsToPixelsY(5850))
                    Case "D"
                        cmdContact(1).Top = CInt(VB6.TwipsToPixelsY(5850))
                    Case "A"
                        cmdContact(2).Top = CInt(VB6.TwipsToPixelsY(5850))
                    Case "S"
                        cmdContact(3).Top = CInt(VB6.TwipsToPixelsY(5850))
                    Case "E"
                        cmdContact(4).Top = CInt(VB6.TwipsToPixelsY(5850))
                    Case "C"
                        cmdContact(5).Top = CInt(VB6.TwipsToPixelsY(5850))
                End Select

                ' After the buttons are placed, each one's caption is matched against the contact
                ' description constants. The phone, extension, comment and icon controls of that
                ' contact type then move to the button's Top, so a whole row follows its button.
                For i = 0 To cmdContact.Count - 1

                    ' A button whose caption matches none of the constants leaves its row's other
                    ' controls where they are.
                    Select Case cmdContact(i).Text

                        Case ngHomePhoneDesc
                            txtContactPhone(0).Top = cmdContact(i).Top
                            txtContactComment(0).Top = cmdContact(i).Top
                            imgPhoneHP.Top = cmdContact(i).Top
                            imgVoiceHP.Top = cmdContact(i).Top
                            imgSmsHP.Top = cmdContact(i).Top

                        Case ngDayPhoneDesc
                            txtContactPhone(1).Top = cmdContact(i).Top
                            ' The extension labels sit 8 pixels below the row's Top, unlike the
                            ' text boxes, which are aligned to it exactly.
                            lblLabel(55).Top = cmdContact(i).Top + 8
                            txtContactExt(1).Top = cmdContact(i).Top
                            txtContactComment(1).Top = cmdContact(i).Top
                            imgPhoneDP.Top = cmdContact(i).Top
                            imgVoiceDP.Top = cmdContact(i).Top
                            imgSmsDP.Top = cmdContact(i).Top

                        Case ngAltPhoneDesc
                            txtContactPhone(2).Top = cmdContact(i).Top
                            lblLabel(56).Top = cmdContact(i).Top + 8
                            txtContactExt(2).Top = cmdContact(i).Top
                            txtContactComment(2).Top = cmdContact(i).Top
                            imgPhoneAP.Top = cmdContact(i).Top
                            imgVoiceAP.Top = cmdContact(i).Top
                            imgSmsAP.Top = cmdContact(i).Top

                        Case ngSecHomePhoneDesc
                            txtContactPhone(3).Top = cmdContact(i).Top
                            txtContactComment(3).Top = cmdContact(i).Top
                            imgPhoneSHP.Top = cmdContact(i).Top
                            imgVoiceSHP.Top = cmdContact(i).Top
                            imgSmsSHP.Top = cmdContact(i).Top

                        Case ngEmailDesc
                            txtContactEmail.Top = cmdContact(i).Top
                            txtContactComment(4).Top = cmdContact(i).Top
                            imgEmail.Top = cmdContact(i).Top

                        Case ngCellPhoneDesc
                            txtContactPhone(4).Top = cmdContact(i).Top
                            txtContactComment(5).Top = cmdContact(i).Top
                            imgPhoneCP.Top = cmdContact(i).Top
                            imgVoiceCP.Top = cmdContact(i).Top
                            imgSmsCP.Top = cmdContact(i).Top
                    End Select

                Next

            End If


            'added for new Contact Procedure Design...............................................

            lsUDS2 = txtSearchUDS.Text

            ' The coverage text is saved before Clear and written back afterwards, so the value
            ' loaded into txtSearchUDS in slot 50 stays on screen even when no matching list entry
            ' is found.
            With mcUDSPrimaryMedCovSearch
                .Clear()
                If Len(lsUDS2) > 0 Then
                    ' During the lookup the drop list is held closed and the list is forced to
                    ' read. Both settings are put back straight after, so later typing in the
                    ' search behaves normally.
                    .AutoDropList = False
                    .SearchListForceRead = True
                    liLoop = .SearchList(0, 1, lsUDS2)
                    .SearchListForceRead = False
                    .AutoDropList = True
                    ' SearchList returns a negative index when nothing matches. In that case no
                    ' entry is selected and only the restored text remains.
                    If liLoop >= 0 Then
                        .ListIndex = liLoop
                        .Selected(.ListIndex) = True
                    End If
                    txtSearchUDS.Text = lsUDS2
                End If
            End With

            ' The consent date can only be edited while the consent checkbox is ticked, which
            ' keeps it in step with the loaded consent_to_treat_ind.
            If chkConsentToTreat.Checked = True Then
                txtConsentToTreatDate.Enabled = True
            Else
                txtConsentToTreatDate.Enabled = False
            End If


            ' The UDS demographics panel is hidden only when the user lacks all five rights (view,
            ' add, delete, print and update) on the UDS demographics module. Any single right
            ' shows it.
            If Not gcSecurity.CheckModuleViewAccess(Epm.Components.Security.PermPosModule.ngUDSDemoData) And Not gcSecurity.CheckModuleAddAccess(Epm.Components.Security.PermPosModule.ngUDSDemoData) And Not gcSecurity.CheckModuleDeleteAccess(Epm.Components.Security.PermPosModule.ngUDSDemoData) And Not gcSecurity.CheckModulePrintAccess(Epm.Components.Security.PermPosModule.ngUDSDemoData) And Not gcSecurity.CheckModuleUpdateAccess(Epm.Components.Security.PermPosModule.ngUDSDemoData) Then
                pnlDemo.Visible = False
            Else
                pnlDemo.Visible = True
            End If

            ' Vars(2) is image_id from the second query. An empty id skips the binary read and
            ' clears the picture and both image fields.
            msImageID = mcTrans.Vars(2)

            msImage = Nothing
            'Only read in the image if there is image
            If msImageID <> vbNullString Then
                ' DBReadBinary fills msImage with a file path for the stored image. The picture is
                ' loaded only when that path comes back non-empty.
                liReturn = gcODBC.DBReadBinary(msImageID, msImage, False, False, "Missing Image")
                If msImage <> vbNullString Then
                    ' Page 0 of the file is loaded into the ImageGear viewer through a stream that
                    ' the Using block disposes after loading.
                    Using fs As New IO.FileStream(msImage, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)
                    igPic.Page = ImageGear.Formats.ImGearFileFormats.LoadPage(CType(fs, IO.Stream), 0)
                    fs.Close()
                    End Using
                End If
            Else
                igPic.Page = Nothing
                msImage = vbNullString
                msImageID = vbNullString
            End If

            ' The picture background is reset and the viewer refreshed on both paths, whether or
            ' not an image was loaded.
            ResetPatientPictureBackground()

            igPic.Update()

            ' These dirty flags are cleared after the controls have been filled, so the values
            ' just loaded do not count as edits by the user.
            mbPrivacyDirty = False
            mbUDSDirty = False
            mbHOHDirty = False

            'Flaged as linked or not linked to chart
            sDescription = mcTrans.Vars(1)
            ' Vars(1) is patient.person_id from the LEFT OUTER JOIN. It is non-empty only when
            ' this person has a patient row for the current practice, which sets mbPatient here
            ' and mbChartExists further down.
            If Len(sDescription) > 0 Then
                mbPatient = True
            Else
                mbPatient = False
            End If
            'Retrieve and set default file if enabled.
            msImageID = mcTrans.Vars(2)

            'set primary_care_provider id
            If Trim$(mcTrans.Vars(3)) <> vbNullString Then
                ' A stored provider id is turned into its description from the provider master and
                ' kept in msPrimaryCare. With no id, the stored provider name is shown and
                ' msPrimaryCare is left empty.
                txtPCP.Text = Trim$(gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", Trim$(mcTrans.Vars(3)), 0, Nothing))
                msPrimaryCare = Trim$(mcTrans.Vars(3))
            Else
                txtPCP.Text = Trim$(mcTrans.Vars(4))
                msPrimaryCare = vbNullString
            End If
            'set primary_dental_provider id
            If Trim$(mcTrans.Vars(6)) <> vbNullString Then
                ' The dental provider follows the same rule using Vars(6) and Vars(7), and sets
                ' msPrimaryDental.
                txtPDP.Text = Trim$(gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", Trim$(mcTrans.Vars(6)), 0, Nothing))
                msPrimaryDental = Trim$(mcTrans.Vars(6))
            Else
                txtPDP.Text = Trim$(mcTrans.Vars(7))
                msPrimaryDental = vbNullString
            End If

            'Race Load
            'TTP 5172 
            If DoesRaceOrderExists(msPersonID) = False Then
                ' Races are loaded this way only when DoesRaceOrderExists returns False for the
                ' person. The combo then starts with a single entry showing the ngSetRaceOrder
                ' text before the race rows are added.
                cboUDS(5).Clear()  'clear cbo race combo
                'Changes For TTP 3209 : Msg Text
                cboUDS(5).ListItems.Add(-1, vbNullString, ngSetRaceOrder, Nothing, Nothing, 0, False, True, Nothing, Nothing)
                ReDim lsRaces(0, 0)
                With mcTrans
                    .Init()
                    ' The query joins the enterprise's cached race list, where each entry has
                    ' order 0, with this person's person_race_xref rows. It numbers the rows for
                    ' each race id by race_order descending and keeps only the first. For example,
                    ' a race held in the list with order 0 and in the xref with order 2 is
                    ' returned once, with order 2.
                    .Trans = ";WITH CTE1 AS (SELECT "
                    .Columns = "mstr_list_item_desc, mstr_list_item_id,0 as race_order "
                    .Table = "mstr_lists"
                    .Where = " WHERE cache_ind = 'Y' and (enterprise_id = '00000' or enterprise_id = '" & gcMisc.EnterpriseID & "') " & "AND mstr_list_type='race' and delete_ind='N'" &
                             " UNION Select race, race_item_id,race_order" &
                             " from person_race_xref where person_id = '" & lsPersonIDSql & "' ) , " &
                             "CTE2 AS (SELECT mstr_list_item_desc, mstr_list_item_id,race_order, row_number() OVER ( partition by mstr_list_item_id order by  race_order desc) RN  from CTE1) " &
                             "SELECT mstr_list_item_desc, mstr_list_item_id, race_order from cte2 where RN =1 order by mstr_list_item_desc"

                    ' The race list goes to cboUDS(5) when the UDS race label preference is set,
                    ' or otherwise to cboRace in multi-race mode. The rows are still read into
                    ' lsRaces either way.
                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSRaceLabel, False) Then
                        moTrans(1) = cboUDS(5)
                    ElseIf gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MultiRaceMode, False) Then
                        moTrans(1) = cboRace
                    End If

                    .CodeListFile(1) = "ml_race"
                    .CodeListFileFormat(1) = TransTypeFormat.mmFormatInt

                End With
                liReturn = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, lsRaces, liRaceColCount, liRaceRowCount, Nothing))

                ' lsRaces is addressed as (column, row) with rows starting at 1. Column 1 is the
                ' description, column 2 is the item id and column 3 is race_order.
                If liRaceRowCount > 0 Then
                    litempindex = -1
                    For liRaceIndex As Integer = 1 To liRaceRowCount
                        ' mbProcessing is held True while the items are added and selected, then
                        ' cleared once the loop is done.
                        cboUDS(5).mbProcessing = True
                        cboUDS(5).ListItems.Add(-1, Nothing, QPTrim(lsRaces(1, liRaceIndex)), Nothing, Nothing, 0, False, True, QPTrim(lsRaces(2, liRaceIndex)), Nothing)
                        ' Any race with a non-zero race_order belongs to the person and is
                        ' selected. litempindex keeps the last such row so that it can be selected
                        ' again after mbProcessing is cleared.
                        If QPTrim(lsRaces(3, liRaceIndex)) <> "0" Then
                            cboUDS(5).ListItems(liRaceIndex).Selected = True
                            litempindex = liRaceIndex
                        End If
                    Next liRaceIndex
                    cboUDS(5).mbProcessing = False
                    If litempindex > -1 Then
                        cboUDS(5).ListItems(litempindex).Selected = True
                    End If
                End If
            End If
            'end race load

            FormatAge()

            ' Patient status and its change reason are read only when the practice's patient
            ' status preference is on. They are read for this person in the current practice.
            If gcODBC.GetPracticePref(PreferenceKeyID.PatientStatus, False) Then
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "patient_status"
                    .Columns = "patient_status_id, patient_status_rsn_chng_id"
                    .Where = "where person_id = '" & lsPersonIDSql & "' and practice_id = '" & gcMisc.PracticeID & "'"
                    .CodeListFile(1) = "mf_patient_status_mstr,description,patient_status_id"
                    .CodeListFile(2) = "ml_pat_status_chng_reason"
                End With
                moTrans(1) = cboPatientStatus
                moTrans(2) = cboStatusChngReason
                liReturn = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                ' msPatStatus keeps the loaded status text. The who/when button appears only when
                ' a status exists.
                msPatStatus = cboPatientStatus.Text
                'If patient status is NULL then hide the button else display the button
                If cboPatientStatus.Text = vbNullString Then
                    cmdWhoWhen(0).Visible = False
                Else
                    cmdWhoWhen(0).Visible = True
                End If
            End If

            'If Client Def Flag is enabled then fecth the Client Defined Fields value 

            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDField1Label, False) <> Nothing _
                Or gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDField2Label, False) <> Nothing _
                Or gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDField3Label, False) <> Nothing _
                Or gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDField4Label, False) <> Nothing _
                Or gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDField5Label, False) <> Nothing _
                Or gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDField6Label, False) <> Nothing _
                Or gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDField7Label, False) <> Nothing _
                Or gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDField8Label, False) <> Nothing _
                Or gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDField9Label, False) <> Nothing _
                Or gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDField10Label, False) <> Nothing _
                Or gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDField11Label, False) <> Nothing _
                Or gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDField12Label, False) <> Nothing _
                Or gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDField13Label, False) <> Nothing _
                Or gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDField14Label, False) <> Nothing Then


                ' The client-defined fields are read only when at least one of the fourteen label
                ' preferences returns something. Each ud_demoN_id column fills txtSearchUD(N-1)
                ' through the ml_ud_demoN list.
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "person_ud"
                    .Columns = "ud_demo1_id, ud_demo2_id, ud_demo3_id, ud_demo4_id, ud_demo5_id, ud_demo6_id, " &
                           "ud_demo7_id, ud_demo8_id, ud_demo9_id, ud_demo10_id, ud_demo11_id, ud_demo12_id, ud_demo13_id, ud_demo14_id"

                    .Where = "where person_id = '" & lsPersonIDSql & "'"
                    .CodeListFile(1) = "ml_ud_demo1"
                    .CodeListFile(2) = "ml_ud_demo2"
                    .CodeListFile(3) = "ml_ud_demo3"
                    .CodeListFile(4) = "ml_ud_demo4"
                    .CodeListFile(5) = "ml_ud_demo5"
                    .CodeListFile(6) = "ml_ud_demo6"
                    .CodeListFile(7) = "ml_ud_demo7"
                    .CodeListFile(8) = "ml_ud_demo8"
                    .CodeListFile(9) = "ml_ud_demo9"
                    .CodeListFile(10) = "ml_ud_demo10"
                    .CodeListFile(11) = "ml_ud_demo11"
                    .CodeListFile(12) = "ml_ud_demo12"
                    .CodeListFile(13) = "ml_ud_demo13"
                    .CodeListFile(14) = "ml_ud_demo14"

                End With

                moTrans(1) = txtSearchUD(0)
                moTrans(2) = txtSearchUD(1)
                moTrans(3) = txtSearchUD(2)
                moTrans(4) = txtSearchUD(3)
                moTrans(5) = txtSearchUD(4)
                moTrans(6) = txtSearchUD(5)
                moTrans(7) = txtSearchUD(6)
                moTrans(8) = txtSearchUD(7)
                moTrans(9) = txtSearchUD(8)
                moTrans(10) = txtSearchUD(9)
                moTrans(11) = txtSearchUD(10)
                moTrans(12) = txtSearchUD(11)
                moTrans(13) = txtSearchUD(12)
                moTrans(14) = txtSearchUD(13)

                liReturn = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))

                ' The fourteen loaded values are copied into msClientDef1 to msClientDef14 after
                ' the read, so they hold the values as loaded before any editing.
                msClientDef1 = txtSearchUD(0).Text
                msClientDef2 = txtSearchUD(1).Text
                msClientDef3 = txtSearchUD(2).Text
                msClientDef4 = txtSearchUD(3).Text
                msClientDef5 = txtSearchUD(4).Text
                msClientDef6 = txtSearchUD(5).Text
                msClientDef7 = txtSearchUD(6).Text
                msClientDef8 = txtSearchUD(7).Text
                msClientDef9 = txtSearchUD(8).Text
                msClientDef10 = txtSearchUD(9).Text
                msClientDef11 = txtSearchUD(10).Text
                msClientDef12 = txtSearchUD(11).Text
                msClientDef13 = txtSearchUD(12).Text
                msClientDef14 = txtSearchUD(13).Text

                FillClientDefinedCombo()
                cmdWhoWhen(1).Visible = True
            End If

            ' mbChartExists follows the same test as mbPatient: the patient join returned a person
            ' id.
            mbChartExists = sDescription <> vbNullString

            ' The three Case groups run the same query: the relation_code of this person toward
            ' the patient person, with related_person_id set to the patient. The combo is cleared
            ' first, so a missing relationship row leaves it empty. Every matching mode then calls
            ' LockSelf, while any other mode skips both.
            Select Case meMode

                Case ModificationMode.ngUpdateGuarantor
                    cboRelation.ListIndex = -1 'Clear the combo box
                    cboRelation.Text = vbNullString
                    With mcTrans
                        .Init()
                        .Trans = "Select"
                        .Table = "person_relationship"
                        .Columns = "person_relationship.relation_code"
                        .Where = "where person_relationship.related_person_id = '" & lsPatientPersonIDSql & "' and person_relationship.person_id = '" & lsPersonIDSql & "'"
                    End With
                    moTrans(1) = cboRelation
                    liReturn = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                    LockSelf()

                Case ModificationMode.ngUpdateContact, ModificationMode.ngUpdateHOH
                    cboRelation.ListIndex = -1 'Clear the combo box
                    cboRelation.Text = vbNullString
                    With mcTrans
                        .Init()
                        .Trans = "Select"
                        .Table = "person_relationship"
                        .Columns = "person_relationship.relation_code"
                        .Where = "where person_relationship.related_person_id = '" & lsPatientPersonIDSql & "' and person_relationship.person_id = '" & lsPersonIDSql & "'"
                    End With
                    moTrans(1) = cboRelation
                    liReturn = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                    LockSelf()

                Case ModificationMode.ngUpdateRelationship, ModificationMode.ngUpdateInsured, ModificationMode.ngUpdateEncounterGuarantor, ModificationMode.ngUpdateEncounterAutoFlow
                    cboRelation.ListIndex = -1 'Clear the combo box
                    cboRelation.Text = vbNullString
                    With mcTrans
                        .Init()
                        .Trans = "Select"
                        .Table = "person_relationship"
                        .Columns = "person_relationship.relation_code"
                        .Where = "where person_relationship.related_person_id = '" & lsPatientPersonIDSql & "' and person_relationship.person_id = '" & lsPersonIDSql & "'"
                    End With
                    moTrans(1) = cboRelation
                    liReturn = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                    LockSelf()
            End Select

            'need to set transaction for contact role in ngSetValue in GetEmployers thru setcontact role


            'Note, this essentially creates an event to fire which sets the Values to the Screen...
            'EOB, this sets the value of Contact_Role and refreshes the screen

            GetEmployers()
            ' The remaining loaders run only on the database path, after the person row has been
            ' read.
            GetPatientProviders()
            GetPatientStatusDesignations()

            ' The relations list is filled for this person before ApplyRelationColumnDeleted runs
            ' on it.
            LoadRelationListBox(lstRelations, msPersonID)
            ApplyRelationColumnDeleted()

            '10-18-2004 - Support Roles
            LoadSupportRoles()

            '01-31-2005 - Audits
            GetEnterpriseHistory()

            '08-18-2005 - Load External Identifiers
            LoadExternal()
            'Make the screen refresh when we've merged the incoming data
            '  if this is a dupe resolution situation
            If mbPrevEMPIDupeProb Then
                ' This is the deferred duplicate-resolution overlay. The flag is cleared
                ' afterwards so that a later reload follows the external path at the top of the
                ' method again.
                GetPersonEMPIData()
                mbPrevEMPIDupeProb = False
            End If

            ' mcPrivacyNotice receives the privacy notice values exactly as they stand after
            ' loading.
            With mcPrivacyNotice
                .PrivacyNoticeIssued = txtNoticeSent.Text
                .PrivacyNoticeReceived = txtNoticeReceived.Text
                .PrivacyNoticeReason = cboNotice.Text
                .PrivacyNoticeNotes = txtNoticeNotes.Text
            End With

        End If
    End Sub


End Class
