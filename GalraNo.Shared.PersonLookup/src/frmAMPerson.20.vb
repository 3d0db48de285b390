' Compares each patient-detail control on the person form with an earlier value held in
' masPHIOriginalValues, and passes each pair to CheckPHIFieldForChange with a readable label and a
' flag. The stored values can be used only while mbOrigPHIValuesSaved is True. TrackPHIFields uses
' them once, then clears both the flag and the array whether it finishes or fails, so the values
' must be stored again before another call has any effect. Checkbox states are turned into
' "Checked" or "Unchecked" text so they can be compared with the stored strings, and the
' data-collection checks run only when an enterprise preference turns them on.
Partial Friend Class frmAMPerson
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Private Sub TrackPHIFields()
        ' An error from any check or preference lookup jumps to ErrHandler, which reports it and
        ' still falls into ExitHandler, so the stored values are discarded and every check after
        ' the failing one is skipped.
        On Error GoTo ErrHandler

        ' Without stored values there is nothing to compare against; this early exit bypasses
        ' ExitHandler and leaves the flag and the array as they are.
        If mbOrigPHIValuesSaved = False Then
            Exit Sub
        End If

        ' Each call passes the stored slot, the control's current text, a label and a flag. The
        ' flag is True only for the seven billing address fields and the home phone. Slots do not
        ' follow control order: first name uses 1, SSN uses 5 and age uses 29, so each index must
        ' match the slot where that control's value was stored.
        CheckPHIFieldForChange(masPHIOriginalValues(1), txtFirst.Text, "First Name Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(2), txtLast.Text, "Last Name Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(3), txtMiddle.Text, "Middle Name Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(4), txtPrev.Text, "Previous Last Name Changed", False)
        ' The nickname's slot comes from ngSearchLeftOffset rather than a literal, so changing
        ' that value changes which stored entry the nickname is compared with.
        CheckPHIFieldForChange(masPHIOriginalValues(ngSearchLeftOffset), txtNickname.Text, "Nickname Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(5), txtSSN.Text, "SSN Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(6), txtBirthDate.Text, "Birth Date Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(29), txtAge.Text, "Age Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(7), cboSex.Text, "Sex Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(13), txtMedRec.Text, "Medical Record Number Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(70), cboPrefix.Text, "Prefix Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(71), cboSuffix.Text, "Suffix Changed", False)

        ' Address controls are control arrays in which item 0 is billing and item 1 is secondary.
        ' Their slots interleave: billing takes the even numbers 14 to 26, and secondary takes the
        ' odd numbers 15 to 27 that follow each one.
        CheckPHIFieldForChange(masPHIOriginalValues(14), txtAddress1(0).Text, "Billing Address1 Changed", True)
        CheckPHIFieldForChange(masPHIOriginalValues(16), txtAddress2(0).Text, "Billing Address2 Changed", True)
        CheckPHIFieldForChange(masPHIOriginalValues(18), txtCity(0).Text, "Billing City Changed", True)
        CheckPHIFieldForChange(masPHIOriginalValues(20), cboState.Item(0).Text, "Billing State Changed", True)
        CheckPHIFieldForChange(masPHIOriginalValues(22), txtZip(0).Text, "Billing Zip Changed", True)
        CheckPHIFieldForChange(masPHIOriginalValues(24), cboCountry.Item(0).Text, "Billing Country Changed", True)
        CheckPHIFieldForChange(masPHIOriginalValues(26), cboCounty.Item(0).Text, "Billing County Changed", True)
        CheckPHIFieldForChange(masPHIOriginalValues(49), cboAddressType.Text, "Address Type Changed", False)

        'Secondary Address
        CheckPHIFieldForChange(masPHIOriginalValues(15), txtAddress1(1).Text, "Secondary Address1 Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(17), txtAddress2(1).Text, "Secondary Address2 Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(19), txtCity(1).Text, "Secondary City Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(21), cboState.Item(1).Text, "Secondary State Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(23), txtZip(1).Text, "Secondary Zip Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(25), cboCountry.Item(1).Text, "Secondary Country Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(27), cboCounty.Item(1).Text, "Secondary County Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(50), cboSecAddressType.Text, "Secondary Address Type Changed", False)

        ' The label is the enterprise preference text followed by " Changed", so a Race preference
        ' that returns "Race" gives "Race Changed". Each run makes four fresh preference lookups
        ' here.
        CheckPHIFieldForChange(masPHIOriginalValues(30), cboRace.Text, gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.Race, False) & " Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(32), cboLang.Text, gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.FirstLanguage, False) & " Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(33), cboReligion.Text, gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.Religion, False) & " Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(34), cboChurch.Text, gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.Church, False) & " Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(48), cboEthnicity.Text, "Ethnicity Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(31), txtPCP.Text, "Primary Care Provider Changed", False)
        'Primary Dental Provider
        CheckPHIFieldForChange(masPHIOriginalValues(69), txtPDP.Text, "Primary Dental Provider Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(35), cboContactPref.Text, "Contact Preference Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(36), cboMrtlStat.Text, "Marital Status Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(37), cboStudStat.Text, "Student Status Changed", False)
        ' CheckState converts to Boolean as Unchecked=0 to False, and Checked=1 or Indeterminate=2
        ' to True, so an indeterminate box is also reported as "Checked". An unchanged box matches
        ' only if its stored value uses the same two words.
        CheckPHIFieldForChange(masPHIOriginalValues(38), IIf(chkVet.CheckState, "Checked", "Unchecked"), "Veteran Status Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(39), IIf(chkSmoker.CheckState, "Checked", "Unchecked"), "Smoker Status Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(74), IIf(chkEmail.CheckState, "Checked", "Unchecked"), "Email:Notification preference Change", False)
        CheckPHIFieldForChange(masPHIOriginalValues(75), IIf(chkPhoneCall.CheckState, "Checked", "Unchecked"), "Phone Call:Notification preference Change", False)
        CheckPHIFieldForChange(masPHIOriginalValues(76), IIf(chkPortal.CheckState, "Checked", "Unchecked"), "Portal:Notification preference Change", False)
        CheckPHIFieldForChange(masPHIOriginalValues(77), IIf(chkSMS.CheckState, "Checked", "Unchecked"), "Text:Notification preference Change", False)
        CheckPHIFieldForChange(masPHIOriginalValues(78), IIf(chkVoice.CheckState, "Checked", "Unchecked"), "Voice Reminder:Notification preference Change", False)
        CheckPHIFieldForChange(masPHIOriginalValues(79), IIf(chkOptOut.CheckState, "Checked", "Unchecked"), "Opt out:Notification preference Change", False)

        CheckPHIFieldForChange(masPHIOriginalValues(40), IIf(chkExpired.CheckState, "Checked", "Unchecked"), "Expired Status Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(41), txtExpDate.Text, "Expired Date Changed", False)

        CheckPHIFieldForChange(masPHIOriginalValues(42), txtIntHomePhone.Text, "Int'l Home Phone Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(43), txtIntWorkPhone.Text, "Int'l Work Phone Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(44), txtIntZip.Text, "Int'l Zip Changed", False)

        'Begin Contact Methods

        CheckPHIFieldForChange(masPHIOriginalValues(10), txtContactPhone(0).Text, "Home Phone Changed", True)
        CheckPHIFieldForChange(masPHIOriginalValues(8), txtContactPhone(1).Text, "Day Phone Changed", False)

        CheckPHIFieldForChange(masPHIOriginalValues(9), txtContactExt(1).Text, "Day Phone Ext Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(46), txtContactPhone(2).Text, "Alt Phone Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(47), txtContactExt(2).Text, "Alt Phone Ext Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(11), txtContactPhone(3).Text, "Secondary Home Phone Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(28), txtContactEmail.Text, "Email Address Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(73), txtContactPhone(4).Text, "Cell Phone Changed", False)

        'Begin DC UDS
        If CBool(gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.EnableDataCollectionFunctionality, False)) Then
            CheckPHIFieldForChange(masPHIOriginalValues(51), cboUDS(UDSElement.HomeLess).Text, "UDS Homeless Status Changed", False)
            CheckPHIFieldForChange(masPHIOriginalValues(52), cboUDS(UDSElement.MigrantWorker).Text, "UDS Migrant Worker Changed", False)
            CheckPHIFieldForChange(masPHIOriginalValues(53), cboUDS(UDSElement.LanguageBarrier).Text, "UDS Language Barrier Changed", False)
            ' Primary medical coverage is read from the txtSearchUDS text rather than a cboUDS
            ' item. Self pay and consent to treat, in slots 62 and 63, are checkboxes inside the
            ' same gated block.
            CheckPHIFieldForChange(masPHIOriginalValues(54), txtSearchUDS.Text, "UDS Primary Medical Coverage Changed", False)
            CheckPHIFieldForChange(masPHIOriginalValues(55), cboUDS(UDSElement.PublicHousing).Text, "UDS Public Housing Changed", False)
            CheckPHIFieldForChange(masPHIOriginalValues(56), cboUDS(UDSElement.SchoolHlthCtr).Text, "UDS School Health Center Changed", False)
            CheckPHIFieldForChange(masPHIOriginalValues(57), cboUDS(UDSElement.Race).Text, "UDS Race Changed", False)
            CheckPHIFieldForChange(masPHIOriginalValues(58), cboUDS(UDSElement.Ethnicity).Text, "UDS Ethnicity Changed", False)
            CheckPHIFieldForChange(masPHIOriginalValues(59), cboUDS(UDSElement.TribalAffiliation).Text, "UDS Tribal Affiliation Changed", False)
            CheckPHIFieldForChange(masPHIOriginalValues(60), cboUDS(UDSElement.BloodQuantum).Text, "UDS Blood Quantum Changed", False)
            CheckPHIFieldForChange(masPHIOriginalValues(61), cboUDS(UDSElement.VeteranStatus).Text, "UDS Veteran Status Changed", False)
            CheckPHIFieldForChange(masPHIOriginalValues(62), IIf(chkSelfPay.CheckState, "Checked", "Unchecked"), "Self Pay Changed", False)
            CheckPHIFieldForChange(masPHIOriginalValues(63), IIf(chkConsentToTreat.CheckState, "Checked", "Unchecked"), "Consent To Treat Changed", False)
            CheckPHIFieldForChange(masPHIOriginalValues(64), cboUDS(UDSElement.IHSEligibilityStatus).Text, "UDS IHS Eligilibity Status Changed", False)
            CheckPHIFieldForChange(masPHIOriginalValues(65), cboUDS(UDSElement.ClassificationBeneficiary).Text, "UDS Classification/Beneficiary Changed", False)
            CheckPHIFieldForChange(masPHIOriginalValues(66), cboUDS(UDSElement.Descendancy).Text, "UDS Descendancy Changed", False)
        End If

        ' These checks sit outside the data-collection gate, so they run whatever the preference
        ' says.
        CheckPHIFieldForChange(masPHIOriginalValues(67), cboPatientStatus.Text, "Patient Status Changed", False)
        CheckPHIFieldForChange(masPHIOriginalValues(68), cboStatusChngReason.Text, "Patient Status Reason Changed", False)

        CheckPHIFieldForChange(masPHIOriginalValues(72), IIf(chkEnterpriseChart.CheckState, "Checked", "Unchecked"), "Enterprise Chart Changed", False)

' Reached both after the last check and after an error. Clearing the flag and the array here means
' a repeated call takes the early exit until new values are stored.
ExitHandler:
        mbOrigPHIValuesSaved = False
        masPHIOriginalValues = Nothing
        Exit Sub
ErrHandler:
        ' Reports the error with the form's runtime type name and this method's name, then goes to
        ' ExitHandler instead of resuming, so the remaining checks are not run.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "TrackPHIFields")
        GoTo ExitHandler
    End Sub
End Class
