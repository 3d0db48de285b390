' Prepares the lookup form for the current search mode and calling application before it is used.
' It sets the caption and help topic and decides which search fields, checkboxes and buttons are
' shown or enabled, taking the defaults from practice and user preferences, security checks and
' the external MPI setup. Layout works by converting pixel positions to twips, adding fixed gaps
' and converting back. Each time the search frame changes size, the results frame, the button row
' and the form height are stacked again below it. Module fields such as meSearchMode, geSource,
' mbAdd2Incl, mbHideArrow, mbSecureLookupEnabled and msUDSearchField, and the globals gcODBC,
' gcEMPI, gcSecurity and gcMisc, must be set before the call. Later blocks override what the mode
' case set, so their order matters.
Imports System.Linq
Imports GalraNo.Epm.Collections
Imports System.Data.Odbc
Imports GalraNo.Shared.ExternalMpi
Imports GalraNo.Shared.Insurance
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Data
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Core
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support

Partial Friend Class frmPersonLookup
    Inherits Epm.Base.NGEPMBaseForm
    Implements System.Windows.Forms.IMessageFilter


    ''' <summary>
    ''' Runs in four stages: it resets every optional control to hidden, applies the per-mode Select
    ''' Case, then lays out the secure lookup and user-defined search fields, and finally handles
    ''' image searches, the expired-person default and access to the New button. A control one stage
    ''' shows can be hidden or moved again by a later stage.
    ''' </summary>
    Private Sub FormatForm()
        LockWindowUpdate(Me.Handle.ToInt32)

        ' Hides the secure lookup fields, the orders, image and EMPI frames, and the enroll status
        ' pair up front. Each mode case below then only has to switch on what it needs.
        lblLabel(32).Visible = False 'Last 4 or DSSN.
        txtL4DSSN.Visible = False
        imgKey(0).Visible = False
        lblLabel(28).Visible = False 'DOB Lookup.
        txtDOBSecure.Visible = False
        imgKey(1).Visible = False
        cmdArrow.Visible = False
        lblLabel(18).Visible = False
        cboEnrollStatus.Visible = False
        fraOrders.Visible = False
        fraICS.Visible = False
        fraEMPI.Visible = False
        cmdOpen.Visible = False
        cmdOpen.Enabled = False
        ' Layout is done in twips, then converted back to pixels. At 15 twips per pixel, with
        ' cmdClose.Left = 500 px (7500 tw) and cmdNew.Width = 80 px (1200 tw), the result is 7500
        ' - 1200 - 90 = 6210 tw, which puts cmdNew at 414 px, a 90-twip gap to the left of Close.
        cmdNew.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdClose.Left) - VB6.PixelsToTwipsX(cmdNew.Width) - 90)) 'Space out the button bar a bit.
        ' LeftAdj measures the gap just created between New and Close; in the example above, 7500
        ' - (6210 + 1200) = 90. The same gap is reused further down to place cmdAccept, so the
        ' button spacing stays even. CShort raises an overflow error if the gap is above 32767
        ' twips.
        Dim LeftAdj As Short : LeftAdj = CShort(VB6.PixelsToTwipsX(cmdClose.Left) - (VB6.PixelsToTwipsX(cmdNew.Left) + VB6.PixelsToTwipsX(cmdNew.Width)))
        cmdAccept.Visible = False
        cboSearchBy.Enabled = True
        txtMedRec.Enabled = True
        txtEncounterNbr.Enabled = True

        ' Each search mode chooses its own caption, hides the patient-only search fields where
        ' they don't apply, and sets the phonetic, relations, Self, Accept and New defaults.
        ' msAdditionalCaptionText is appended to every caption.
        Select Case meSearchMode
            Case SearchMode.ngSearchPatients
                ' Image group callers get the image lookup caption and the document help topic;
                ' all other patient searches get the patient lookup caption and help topic.
                If geSource = GalraNo.Epm.Components.Misc.SourceApplication.lngSourceImageGroup Then
                    Text = "Image Lookup" & msAdditionalCaptionText
                    HelpFile = Global.GalraNo.Epm.Components.Misc.HelpFileEnum.DOCU_HELP 'DOCUHELP
                    HelpTopic = Global.GalraNo.Epm.Components.Misc.HelpTopicEnum.PER_LOOKUP_IMAGES
                Else
                    Text = "Patient Lookup" & msAdditionalCaptionText
                    HelpFile = Global.GalraNo.Epm.Components.Misc.HelpFileEnum.PT_HELP 'PTHELP
                    HelpTopic = Global.GalraNo.Epm.Components.Misc.HelpTopicEnum.PT_LOOKUP
                End If
                
                ' The phonetic checkbox needs the practice preference before it can appear. The
                ' user preference then decides whether it starts checked: both true gives visible
                ' and checked; practice only gives visible and unchecked; no practice preference
                ' gives hidden and unchecked. VB's And does not short-circuit, so both preferences
                ' are read on each test.
                If gcODBC.GetPracticePref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_PREF, False) And gcODBC.GetUserPref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_USER_PREF, False) Then 'phonetic search default enabled
                    chkPhoneticSearch.Visible = True
                    chkPhoneticSearch.CheckState = CheckState.Checked
                ElseIf gcODBC.GetPracticePref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_PREF, False) And Not gcODBC.GetUserPref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_USER_PREF, False) Then
                    chkPhoneticSearch.Visible = True
                    chkPhoneticSearch.CheckState = CheckState.Unchecked
                Else 'all others use no phonetic
                    chkPhoneticSearch.CheckState = CheckState.Unchecked
                    chkPhoneticSearch.Visible = False
                End If

                ' Patient searches never search by relations, so the box is cleared and hidden
                ' along with the Self button.
                chkRelations.CheckState = CheckState.Unchecked
                chkRelations.Visible = False
                cmdSelf.Visible = False
                If mbAdd2Incl Then cmdAccept.Visible = True
                ' The arrow button is shown only when the caller has not asked to hide it and the
                ' source is WhoWhen or Scheduler. It stays hidden for every other source.
                cmdArrow.Visible = (Not mbHideArrow) And ((geSource = GalraNo.Epm.Components.Misc.SourceApplication.lngSourceWhoWhen) Or (geSource = GalraNo.Epm.Components.Misc.SourceApplication.lngSourceScheduler))
                ' In patient mode, a valid external MPI setup alone disables New. The person-based
                ' modes below also require PatSynchInd to be something other than "Y". The final
                ' access check leaves New disabled in this case.
                If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal And gcEMPI.ValidExternalSetup = True Then
                    cmdNew.Enabled = False
                End If
                ' The complete source shows the enroll status pair. The search frame then grows to
                ' enclose it, and everything below is moved down to match.
                If geSource = GalraNo.Epm.Components.Misc.SourceApplication.lngSourceComplete Then 'Enable and display enroll status since most likely we are doing an enrollment.
                    lblLabel(18).Visible = True 'Enroll Status.
                    cboEnrollStatus.Visible = True
                    ' The frame bottom becomes the combo's bottom plus 75 twips. For example, Top
                    ' 100 px (1500 tw) plus Height 21 px (315 tw) plus 75 gives 1890 tw, which is
                    ' 126 px at 15 twips per pixel.
                    fraSearch.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cboEnrollStatus.Top) + VB6.PixelsToTwipsY(cboEnrollStatus.Height) + 75))
                    ' When results are shown, they sit 75 twips below the search frame and the
                    ' button row sits 120 twips below the results. Without results, the button row
                    ' sits directly below the search frame.
                    If fraSearchResults.Visible Then
                        fraSearchResults.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearch.Top) + VB6.PixelsToTwipsY(fraSearch.Height) + 75))
                        cmdClear.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearchResults.Top) + VB6.PixelsToTwipsY(fraSearchResults.Height) + 120))
                    Else
                        cmdClear.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearch.Top) + VB6.PixelsToTwipsY(fraSearch.Height) + 120))
                    End If
                    ' Every command button copies cmdClear.Top, so the whole button bar stays on
                    ' one line after the move.
                    cmdFind.Top = cmdClear.Top
                    cmdArrow.Top = cmdClear.Top
                    cmdNew.Top = cmdClear.Top
                    cmdClose.Top = cmdClear.Top
                    cmdOK.Top = cmdClear.Top
                    cmdAccept.Top = cmdClear.Top
                    cmdOpen.Top = cmdClear.Top
                    ' The form height is taken from the bottom of the button row plus 750 twips,
                    ' which leaves room for the border and title bar.
                    Me.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdClose.Top) + VB6.PixelsToTwipsY(cmdClose.Height) + 750))
                End If
                ' Rad imaging shows the orders frame with the first option selected. The job type,
                ' order number and date fields stay disabled until another option enables them.
                ' The search frame is then resized to the orders frame, the same way the enroll
                ' status block does it.
                If geSource = GalraNo.Epm.Components.Misc.SourceApplication.lngSourceRadImaging Then 'Enable and display Order search fields.
                    fraOrders.Visible = True : optOrders(0).Checked = True
                    cboJobType.Visible = False : txtOrderNbr.Enabled = False
                    cboJobType.Enabled = False : txtOrdStartDate.Enabled = False
                    txtOrdEndDate.Enabled = False
                    fraSearch.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraOrders.Top) + VB6.PixelsToTwipsY(fraOrders.Height) + 75))
                    If fraSearchResults.Visible Then
                        fraSearchResults.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearch.Top) + VB6.PixelsToTwipsY(fraSearch.Height) + 75))
                        cmdClear.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearchResults.Top) + VB6.PixelsToTwipsY(fraSearchResults.Height) + 120))
                    Else
                        cmdClear.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearch.Top) + VB6.PixelsToTwipsY(fraSearch.Height) + 120))
                    End If
                    cmdFind.Top = cmdClear.Top
                    cmdArrow.Top = cmdClear.Top
                    cmdNew.Top = cmdClear.Top
                    cmdClose.Top = cmdClear.Top
                    cmdOK.Top = cmdClear.Top
                    cmdAccept.Top = cmdClear.Top
                    cmdOpen.Top = cmdClear.Top
                    Me.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdClose.Top) + VB6.PixelsToTwipsY(cmdClose.Height) + 750))
                End If
            ' The person, waitlist and patient sync modes search people rather than patients. They
            ' hide medical record, encounter and search-by, with their bolt icons and labels, and
            ' never search relations.
            Case SearchMode.ngSearchPersons, SearchMode.ngSearchWaitlist, SearchMode.ngSearchPatientSync
                Text = "People Lookup" & msAdditionalCaptionText
                txtMedRec.Visible = False : txtMedRec.Enabled = False : txtEncounterNbr.Visible = False : txtEncounterNbr.Enabled = False
                imgBolt(1).Visible = False : imgBolt(2).Visible = False
                lblLabel(17).Visible = False : lblLabel(7).Visible = False : lblLabel(16).Visible = False
                cboSearchBy.Visible = False : cboSearchBy.Enabled = False
                chkRelations.CheckState = CheckState.Unchecked : chkRelations.Visible = False : cmdSelf.Visible = False
                ' Same preference rule as in the patient case: practice and user both on gives
                ' checked, practice only gives visible but unchecked, otherwise hidden.
                If gcODBC.GetPracticePref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_PREF, False) And gcODBC.GetUserPref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_USER_PREF, False) Then 'phonetic search default enabled
                    chkPhoneticSearch.Visible = True
                    chkPhoneticSearch.CheckState = CheckState.Checked
                ElseIf gcODBC.GetPracticePref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_PREF, False) And Not gcODBC.GetUserPref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_USER_PREF, False) Then
                    chkPhoneticSearch.Visible = True
                    chkPhoneticSearch.CheckState = CheckState.Unchecked
                Else 'all others use no phonetic
                    chkPhoneticSearch.CheckState = CheckState.Unchecked
                    chkPhoneticSearch.Visible = False
                End If
                If mbAdd2Incl Then cmdAccept.Visible = True
                ' Same arrow rule as in the patient case: shown only for WhoWhen or Scheduler
                ' callers, and only if the caller has not hidden it.
                cmdArrow.Visible = (Not mbHideArrow) And ((geSource = GalraNo.Epm.Components.Misc.SourceApplication.lngSourceWhoWhen) Or (geSource = GalraNo.Epm.Components.Misc.SourceApplication.lngSourceScheduler))
                ' Of the three modes in this case, only ngSearchPersons can disable New. It does
                ' so when the external MPI setup is valid and patient sync is not "Y".
                If meSearchMode = SearchMode.ngSearchPersons And gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal And gcEMPI.PatSynchInd <> "Y" And gcEMPI.ValidExternalSetup = True Then
                    cmdNew.Enabled = False
                End If
                HelpFile = Global.GalraNo.Epm.Components.Misc.HelpFileEnum.PT_HELP 'PTHELP
                HelpTopic = Global.GalraNo.Epm.Components.Misc.HelpTopicEnum.PT_PLLOOKUP
            ' These two modes keep the medical record field but hide encounter number and
            ' search-by.
            Case SearchMode.ngSearchChartDetails, SearchMode.ngSearchApptSched
                Text = "People Lookup" & msAdditionalCaptionText
                txtEncounterNbr.Visible = False : txtEncounterNbr.Enabled = False : imgBolt(2).Visible = False
                lblLabel(17).Visible = False : lblLabel(16).Visible = False
                cboSearchBy.Visible = False : cboSearchBy.Enabled = False
                chkRelations.CheckState = CheckState.Unchecked : chkRelations.Visible = False : cmdSelf.Visible = False
                If mbAdd2Incl Then cmdAccept.Visible = True
                ' Of these two modes, only appointment scheduling disables New under the external
                ' MPI rule.
                If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal And gcEMPI.PatSynchInd <> "Y" And meSearchMode = SearchMode.ngSearchApptSched And gcEMPI.ValidExternalSetup = True Then
                    cmdNew.Enabled = False
                End If
                ' Only appointment scheduling sets up the phonetic checkbox here. For chart
                ' details, the checkbox keeps whatever state it had when this method was called.
                If meSearchMode = SearchMode.ngSearchApptSched Then
                    If gcODBC.GetPracticePref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_PREF, False) And gcODBC.GetUserPref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_USER_PREF, False) Then 'phonetic search default enabled
                        chkPhoneticSearch.Visible = True
                        chkPhoneticSearch.CheckState = CheckState.Checked
                    ElseIf gcODBC.GetPracticePref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_PREF, False) And Not gcODBC.GetUserPref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_USER_PREF, False) Then
                        chkPhoneticSearch.Visible = True
                        chkPhoneticSearch.CheckState = CheckState.Unchecked
                    Else 'all others use no phonetic
                        chkPhoneticSearch.CheckState = CheckState.Unchecked
                        chkPhoneticSearch.Visible = False
                    End If
                End If
            ' Relationship lookups hide the patient-only fields. chkRelations is cleared here, but
            ' its visibility is not changed.
            Case SearchMode.ngSearchRelationship
                Text = "Relationship Lookup" & msAdditionalCaptionText
                txtMedRec.Visible = False : txtMedRec.Enabled = False : txtEncounterNbr.Visible = False
                txtEncounterNbr.Enabled = False
                imgBolt(1).Visible = False : imgBolt(2).Visible = False
                lblLabel(17).Visible = False : lblLabel(7).Visible = False : lblLabel(16).Visible = False
                cboSearchBy.Visible = False : cboSearchBy.Enabled = False
                chkRelations.CheckState = CheckState.Unchecked
                cmdSelf.Visible = False
                If gcODBC.GetPracticePref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_PREF, False) And gcODBC.GetUserPref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_USER_PREF, False) Then 'phonetic search default enabled
                    chkPhoneticSearch.Visible = True
                    chkPhoneticSearch.CheckState = CheckState.Checked
                ElseIf gcODBC.GetPracticePref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_PREF, False) And Not gcODBC.GetUserPref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_USER_PREF, False) Then
                    chkPhoneticSearch.Visible = True
                    chkPhoneticSearch.CheckState = CheckState.Unchecked
                Else 'all others use no phonetic
                    chkPhoneticSearch.CheckState = CheckState.Unchecked
                    chkPhoneticSearch.Visible = False
                End If
                If mbAdd2Incl Then cmdAccept.Visible = True
                If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal And gcEMPI.PatSynchInd <> "Y" And gcEMPI.ValidExternalSetup = True Then
                    cmdNew.Enabled = False
                End If
            ' Contact lookups start with relations checked, so related people are included by
            ' default. The Self button stays hidden.
            Case SearchMode.ngSearchContact
                If meSearchMode = SearchMode.ngSearchContact Then
                    Text = "Contact Lookup" & msAdditionalCaptionText
                Else
                    Text = "Head of Household Lookup" & msAdditionalCaptionText
                End If

                chkRelations.CheckState = CheckState.Checked
                txtMedRec.Visible = False : txtMedRec.Enabled = False : txtEncounterNbr.Visible = False
                txtEncounterNbr.Enabled = False
                imgBolt(1).Visible = False : imgBolt(2).Visible = False
                lblLabel(17).Visible = False : lblLabel(7).Visible = False : lblLabel(16).Visible = False
                cboSearchBy.Visible = False : cboSearchBy.Enabled = False
                cmdSelf.Visible = False
                If gcODBC.GetPracticePref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_PREF, False) And gcODBC.GetUserPref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_USER_PREF, False) Then 'phonetic search default enabled
                    chkPhoneticSearch.Visible = True
                    chkPhoneticSearch.CheckState = CheckState.Checked
                ElseIf gcODBC.GetPracticePref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_PREF, False) And Not gcODBC.GetUserPref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_USER_PREF, False) Then
                    chkPhoneticSearch.Visible = True
                    chkPhoneticSearch.CheckState = CheckState.Unchecked
                Else 'all others use no phonetic
                    chkPhoneticSearch.CheckState = CheckState.Unchecked
                    chkPhoneticSearch.Visible = False
                End If
                If mbAdd2Incl Then cmdAccept.Visible = True
                If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal And gcEMPI.PatSynchInd <> "Y" And gcEMPI.ValidExternalSetup = True Then
                    cmdNew.Enabled = False
                End If
            ' The guarantor and head-of-household modes share one layout; only the caption is
            ' chosen by mode. ngSearchEncGuarantor falls through to the encounter guarantor
            ' caption.
            Case SearchMode.ngSearchGuarantor, SearchMode.ngSearchEncGuarantor, SearchMode.ngSearchCaseGuarantor, SearchMode.ngSearchHOH
                If meSearchMode = SearchMode.ngSearchGuarantor Then
                    Text = "Guarantor Lookup" & msAdditionalCaptionText
                ElseIf meSearchMode = SearchMode.ngSearchCaseGuarantor Then
                    Text = "Case Guarantor Lookup" & msAdditionalCaptionText
                ElseIf meSearchMode = SearchMode.ngSearchHOH Then
                    Text = "Head of Household Lookup" & msAdditionalCaptionText
                Else
                    Text = "Encounter Guarantor Lookup" & msAdditionalCaptionText
                End If
                ' Relations start checked, and Self is shown so the patient can be picked as their
                ' own guarantor. Its visibility also decides where cmdAccept goes below.
                chkRelations.CheckState = CheckState.Checked
                txtMedRec.Visible = False : txtMedRec.Enabled = False : txtEncounterNbr.Visible = False
                txtEncounterNbr.Enabled = False
                imgBolt(1).Visible = False : imgBolt(2).Visible = False
                lblLabel(17).Visible = False : lblLabel(7).Visible = False : lblLabel(16).Visible = False
                cboSearchBy.Visible = False : cboSearchBy.Enabled = False
                cmdSelf.Visible = True
                If gcODBC.GetPracticePref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_PREF, False) And gcODBC.GetUserPref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_USER_PREF, False) Then 'phonetic search default enabled
                    chkPhoneticSearch.Visible = True
                    chkPhoneticSearch.CheckState = CheckState.Checked
                ElseIf gcODBC.GetPracticePref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_PREF, False) And Not gcODBC.GetUserPref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.PERSON_LOOKUP_PHONETIC_SEARCH_COLUMN_USER_PREF, False) Then
                    chkPhoneticSearch.Visible = True
                    chkPhoneticSearch.CheckState = CheckState.Unchecked
                Else 'all others use no phonetic
                    chkPhoneticSearch.CheckState = CheckState.Unchecked
                    chkPhoneticSearch.Visible = False
                End If
                ' The policy number label and textbox are moved to the home phone column.
                lblLabel(27).Left = txtHomePhone.Left
                txtPolicyNbr.Left = lblLabel(27).Left
                If mbAdd2Incl Then cmdAccept.Visible = True
                If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal And gcEMPI.PatSynchInd <> "Y" And gcEMPI.ValidExternalSetup = True Then
                    cmdNew.Enabled = False
                End If
            ' The external MPI frame stays hidden, but it is placed 390 twips below the view-by
            ' combo. The search frame is sized to reach its bottom, and the buttons and form
            ' height are stacked from there.
            Case SearchMode.ngSearchExternalMPI
                fraEMPI.Visible = False
                fraEMPI.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cboViewBy.Top) + 390))
                fraSearch.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraEMPI.Top) + VB6.PixelsToTwipsY(fraEMPI.Height) + 75))
                If fraSearchResults.Visible Then
                    fraSearchResults.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearch.Top) + VB6.PixelsToTwipsY(fraSearch.Height) + 75))
                    cmdClear.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearchResults.Top) + VB6.PixelsToTwipsY(fraSearchResults.Height) + 120))
                Else
                    cmdClear.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearch.Top) + VB6.PixelsToTwipsY(fraSearch.Height) + 120))
                End If
                cmdSelf.Visible = False
                cmdFind.Top = cmdClear.Top
                cmdArrow.Top = cmdClear.Top
                cmdNew.Top = cmdClear.Top
                cmdClose.Top = cmdClear.Top
                cmdOpen.Top = cmdClear.Top
                Me.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdClose.Top) + VB6.PixelsToTwipsY(cmdClose.Height) + 750))
        End Select
        ' Accept goes just left of Self when Self is shown, otherwise just left of New, with the
        ' same LeftAdj gap. With cmdNew.Left 6210 tw, an Accept width of 1200 tw and LeftAdj 90,
        ' Accept lands at 4920 tw (328 px).
        If cmdSelf.Visible Then
            cmdAccept.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdSelf.Left) - (VB6.PixelsToTwipsX(cmdAccept.Width) + LeftAdj)))
        Else
            cmdAccept.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdNew.Left) - (VB6.PixelsToTwipsX(cmdAccept.Width) + LeftAdj)))
        End If
        ' The secure lookup fields need both the emergent search results permission and a mode
        ' other than external MPI. Without the permission, or in external MPI mode, the outer Else
        ' below runs instead.
        If gcSecurity.CheckOperation(Global.GalraNo.Epm.Components.Security.PermPosOperation.mpoSearchResultsEmergrent) And meSearchMode <> SearchMode.ngSearchExternalMPI Then
            ' With secure lookup enabled, the last-4/DSSN and DOB fields and their key icons are
            ' shown, and the search frame is resized to end 75 twips below txtL4DSSN.
            If mbSecureLookupEnabled Then 'Dont need to form for secure lookup.
                lblLabel(32).Visible = True 'Last 4 or DSSN.
                txtL4DSSN.Visible = True
                imgKey(1).Visible = True
                lblLabel(28).Visible = True 'DOB Lookup.
                txtDOBSecure.Visible = True
                imgKey(0).Visible = True
                If geSource <> 4 Then 'not Orders
                    fraSearch.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(txtL4DSSN.Top) + VB6.PixelsToTwipsY(txtL4DSSN.Height) + 75))
                End If
                ' This re-stacks the results frame, the button row and the form height below the
                ' resized search frame, as in the mode cases.
                If fraSearchResults.Visible Then
                    fraSearchResults.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearch.Top) + VB6.PixelsToTwipsY(fraSearch.Height) + 75))
                    cmdClear.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearchResults.Top) + VB6.PixelsToTwipsY(fraSearchResults.Height) + 120))
                Else
                    cmdClear.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearch.Top) + VB6.PixelsToTwipsY(fraSearch.Height) + 120))
                End If
                ' The image search frame is placed 390 twips below the top of the last-4/DSSN
                ' field, so it sits below the secure row.
                fraICS.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(txtL4DSSN.Top) + 390))
                cmdFind.Top = cmdClear.Top
                cmdArrow.Top = cmdClear.Top
                cmdNew.Top = cmdClear.Top
                cmdClose.Top = cmdClear.Top
                cmdOK.Top = cmdClear.Top
                cmdAccept.Top = cmdClear.Top
                cmdOpen.Top = cmdClear.Top
                Me.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdClose.Top) + VB6.PixelsToTwipsY(cmdClose.Height) + 750))
                ' The user-defined search field appears only when msUDSearchField holds a name. It
                ' stays hidden for image group callers either way. In VB, comparing to
                ' vbNullString is true for both Nothing and an empty string.
                If msUDSearchField = vbNullString Or geSource = GalraNo.Epm.Components.Misc.SourceApplication.lngSourceImageGroup Then
                    lblLabel(47).Visible = False
                    txtUDSearch.Visible = False
                    cmdUDSearch.Visible = False
                Else
                    lblLabel(47).Visible = True
                    txtUDSearch.Visible = True
                    cmdUDSearch.Visible = True
                    ' When the enroll status combo is shown, the user-defined field is placed 90
                    ' twips to its right; otherwise it goes 90 twips right of the last-4/DSSN
                    ' field.
                    If lblLabel(18).Visible Then
                        lblLabel(47).Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboEnrollStatus.Left) + VB6.PixelsToTwipsX(cboEnrollStatus.Width) + 90))
                        txtUDSearch.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboEnrollStatus.Left) + VB6.PixelsToTwipsX(cboEnrollStatus.Width) + 90))
                        ' The lookup button sits inside the right end of the textbox, 45 twips
                        ' from its edge. With Left 4500 tw, Width 2250 tw and a button width of
                        ' 300 tw, it lands at 4500 + 2250 - 345 = 6405 tw.
                        cmdUDSearch.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtUDSearch.Left) + VB6.PixelsToTwipsX(txtUDSearch.Width) - (VB6.PixelsToTwipsX(cmdUDSearch.Width) + 45)))
                    Else
                        lblLabel(47).Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtL4DSSN.Left) + VB6.PixelsToTwipsX(txtL4DSSN.Width) + 90))
                        txtUDSearch.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtL4DSSN.Left) + VB6.PixelsToTwipsX(txtL4DSSN.Width) + 90))
                        cmdUDSearch.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtUDSearch.Left) + VB6.PixelsToTwipsX(txtUDSearch.Width) - (VB6.PixelsToTwipsX(cmdUDSearch.Width) + 45)))
                    End If
                End If
            Else
                ' Secure lookup is off, so the orders frame and the enroll status pair move to 150
                ' twips (10 px at 15 twips per pixel). The image frame takes the DOB row's
                ' position, which the hidden secure fields leave free.
                fraOrders.Left = CInt(VB6.TwipsToPixelsX(150))
                lblLabel(18).Left = CInt(VB6.TwipsToPixelsX(150))
                cboEnrollStatus.Left = CInt(VB6.TwipsToPixelsX(150))
                fraICS.Top = lblLabel(28).Top
                ' With no user-defined field, the search frame falls back to a fixed 2115-twip
                ' height. Rad imaging is the exception, because its frame was already sized to the
                ' orders frame.
                If msUDSearchField = vbNullString Or geSource = GalraNo.Epm.Components.Misc.SourceApplication.lngSourceImageGroup Then
                    If geSource <> GalraNo.Epm.Components.Misc.SourceApplication.lngSourceRadImaging Then
                        fraSearch.Height = CInt(VB6.TwipsToPixelsY(2115))
                    End If
                    lblLabel(47).Visible = False
                    txtUDSearch.Visible = False : cmdUDSearch.Visible = False
                Else
                    lblLabel(47).Visible = True
                    txtUDSearch.Visible = True : cmdUDSearch.Visible = True
                    ' With a user-defined field, the frame grows to 75 twips below it. The enroll
                    ' status check then decides whether the field sits beside the combo or in the
                    ' DOB column.
                    If geSource <> 4 Then
                        fraSearch.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(txtUDSearch.Top) + VB6.PixelsToTwipsY(txtUDSearch.Height) + 75))
                    End If
                    If lblLabel(18).Visible Then
                        lblLabel(47).Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboEnrollStatus.Left) + VB6.PixelsToTwipsX(cboEnrollStatus.Width) + 90))
                        txtUDSearch.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboEnrollStatus.Left) + VB6.PixelsToTwipsX(cboEnrollStatus.Width) + 90))
                        cmdUDSearch.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtUDSearch.Left) + VB6.PixelsToTwipsX(txtUDSearch.Width) - (VB6.PixelsToTwipsX(cmdUDSearch.Width) + 45)))
                    Else
                        lblLabel(47).Left = txtDOBSecure.Left
                        txtUDSearch.Left = txtDOBSecure.Left
                        cmdUDSearch.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtUDSearch.Left) + VB6.PixelsToTwipsX(txtUDSearch.Width) - (VB6.PixelsToTwipsX(cmdUDSearch.Width) + 45)))
                    End If
                End If
                ' In this branch, the button row is placed from the search frame's bottom only.
                ' The form height follows from it as before.
                cmdClear.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearch.Top) + VB6.PixelsToTwipsY(fraSearch.Height) + 120))
                cmdFind.Top = cmdClear.Top
                cmdArrow.Top = cmdClear.Top
                cmdNew.Top = cmdClear.Top
                cmdClose.Top = cmdClear.Top
                cmdOK.Top = cmdClear.Top
                cmdAccept.Top = cmdClear.Top
                cmdOpen.Top = cmdClear.Top
                Me.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdClose.Top) + VB6.PixelsToTwipsY(cmdClose.Height) + 750))
            End If
        Else
            ' This path runs for users without the permission and for external MPI mode. It lays
            ' out the same compact form as the branch above, with the fixed 2115-twip height or
            ' the user-defined field.
            fraOrders.Left = CInt(VB6.TwipsToPixelsX(150))
            lblLabel(18).Left = CInt(VB6.TwipsToPixelsX(150))
            cboEnrollStatus.Left = CInt(VB6.TwipsToPixelsX(150))
            fraICS.Top = lblLabel(28).Top
            If msUDSearchField = vbNullString Or geSource = GalraNo.Epm.Components.Misc.SourceApplication.lngSourceImageGroup Then
                If geSource <> GalraNo.Epm.Components.Misc.SourceApplication.lngSourceRadImaging Then
                    fraSearch.Height = CInt(VB6.TwipsToPixelsY(2115))
                End If
                lblLabel(47).Visible = False
                txtUDSearch.Visible = False : cmdUDSearch.Visible = False
            Else
                lblLabel(47).Visible = True
                txtUDSearch.Visible = True : cmdUDSearch.Visible = True
                If geSource <> 4 Then
                    fraSearch.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(txtUDSearch.Top) + VB6.PixelsToTwipsY(txtUDSearch.Height) + 75))
                End If
                If lblLabel(18).Visible Then
                    lblLabel(47).Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboEnrollStatus.Left) + VB6.PixelsToTwipsX(cboEnrollStatus.Width) + 90))
                    txtUDSearch.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboEnrollStatus.Left) + VB6.PixelsToTwipsX(cboEnrollStatus.Width) + 90))
                    cmdUDSearch.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtUDSearch.Left) + VB6.PixelsToTwipsX(txtUDSearch.Width) - (VB6.PixelsToTwipsX(cmdUDSearch.Width) + 45)))
                Else
                    ' With no enroll status combo, the user-defined field and its label take the
                    ' DOB field's column.
                    lblLabel(47).Left = txtDOBSecure.Left
                    txtUDSearch.Left = txtDOBSecure.Left
                    cmdUDSearch.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtUDSearch.Left) + VB6.PixelsToTwipsX(txtUDSearch.Width) - (VB6.PixelsToTwipsX(cmdUDSearch.Width) + 45)))
                End If
            End If
            cmdClear.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearch.Top) + VB6.PixelsToTwipsY(fraSearch.Height) + 120))
            cmdFind.Top = cmdClear.Top
            cmdArrow.Top = cmdClear.Top
            cmdNew.Top = cmdClear.Top
            cmdClose.Top = cmdClear.Top
            cmdOK.Top = cmdClear.Top
            cmdAccept.Top = cmdClear.Top
            cmdOpen.Top = cmdClear.Top
            Me.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdClose.Top) + VB6.PixelsToTwipsY(cmdClose.Height) + 750))
        End If
        ' Image group patient searches show the image search frame. This overrides the hidden
        ' state set at the start.
        If geSource = GalraNo.Epm.Components.Misc.SourceApplication.lngSourceImageGroup And meSearchMode = SearchMode.ngSearchPatients Then
            fraICS.Visible = True
            ' The gcMisc setting forces non-person image searching on and sets
            ' mbSearchNonPersonImages to True. Without it, a box that is already checked keeps
            ' both its state and the flag; otherwise both are cleared.
            If gcMisc.ICSNonPersonSearch Then
                chkNonPerson.CheckState = CheckState.Checked
                mbSearchNonPersonImages = True
            Else
                If chkNonPerson.CheckState = CheckState.Checked Then
                Else
                    chkNonPerson.CheckState = CheckState.Unchecked
                    mbSearchNonPersonImages = False
                End If
            End If
            txtIcsSearch.Enabled = True
            ' The search frame grows to the image frame's bottom plus 75 twips. The results,
            ' buttons and form height are then re-stacked, the same way as the other blocks do it.
            fraSearch.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraICS.Top) + VB6.PixelsToTwipsY(fraICS.Height) + 75))
            If fraSearchResults.Visible Then
                fraSearchResults.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearch.Top) + VB6.PixelsToTwipsY(fraSearch.Height) + 75))
                cmdClear.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearchResults.Top) + VB6.PixelsToTwipsY(fraSearchResults.Height) + 120))
            Else
                cmdClear.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraSearch.Top) + VB6.PixelsToTwipsY(fraSearch.Height) + 120))
            End If
            ' The arrow button is shown here whatever source or mbHideArrow said in the mode case.
            cmdArrow.Visible = True
            cmdFind.Top = cmdClear.Top
            cmdArrow.Top = cmdClear.Top
            cmdNew.Top = cmdClear.Top
            cmdClose.Top = cmdClear.Top
            cmdOK.Top = cmdClear.Top
            cmdOpen.Top = cmdClear.Top
            Me.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdClose.Top) + VB6.PixelsToTwipsY(cmdClose.Height) + 750))
        End If
        ' In external MPI mode, the expired-person default comes from the practice preference,
        ' except in the external MPI search mode, where chkExpired keeps its current state.
        ' Outside external MPI mode, the same preference is always applied.
        If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal Then
            If meSearchMode <> SearchMode.ngSearchExternalMPI Then
                If gcODBC.GetPracticePref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.EXTERNAL_MPI_SHOW_EXPIRED_PERSONS_PREF, False) Then
                    chkExpired.CheckState = CheckState.Checked
                Else
                    chkExpired.CheckState = CheckState.Unchecked
                End If
            End If
        Else
            If gcODBC.GetPracticePref(Global.GalraNo.Epm.Components.App.PreferenceKeyID.EXTERNAL_MPI_SHOW_EXPIRED_PERSONS_PREF, False) Then
                chkExpired.CheckState = CheckState.Checked
            Else
                chkExpired.CheckState = CheckState.Unchecked
            End If
        End If

        ' Without add access, New is hidden and disabled whatever the mode case decided. With
        ' access, New is re-enabled and shown, unless a valid external MPI setup has already
        ' disabled it above.
        If gcSecurity.CheckModuleAddAccess(Global.GalraNo.Epm.Components.Security.PermPosModule.mpmSearchResultsEmergrent) Then
            If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal And gcEMPI.ValidExternalSetup = True And cmdNew.Enabled = False Then 'external mpi
            Else
                cmdNew.Enabled = True
                cmdNew.Visible = True
            End If
        Else
            cmdNew.Enabled = False
            cmdNew.Visible = False
        End If
    End Sub

End Class
