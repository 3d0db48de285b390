' Sets up the person maintenance form for its current mode. FormatForm chooses the caption and
' which command buttons show, based on meMode, the calling application in
' modPersonLookup.geSource, and whether msPersonID is already loaded. It then applies security and
' practice-preference checks. Next it calls SetupTab, PositionControls, InitZip and
' SaveOriginalPHIFieldValues in that order, and only after that locks the form when the user lacks
' update access. SetupTab gathers a Y/N flag per tab in vaEnable and hands the array to FormatTab
' on both its normal and its error path. Both methods read form state (meMode, msPersonID,
' mbPatient, mbChartExists, mbAutoFlow), so that state must be set before they run.
#Region "Imports"

Imports System.Linq
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Alerts
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Search
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Shared.ProviderLookup

Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Win32

Imports NGUtility = GalraNo.Epm.Utility
Imports GalraNo.Core
Imports GalraNo.Shared.Insurance
Imports GalraNo.Shared.Licensing
Imports SA = GalraNo.Shared.ExternalAccess.SharedAssets
Imports GalraNo.Shared.ExternalAccess.SharedAssets
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Shared
Imports GalraNo.Shared.MPI
Imports MPI = GalraNo.Shared.MPI
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Shared.ImGear
Imports GalraNo.Epm.Utility
Imports SationConnStr = GalraNo.Epm.Components.ActiveStations.Stations
Imports ConsumerClasses = GalraNo.Epm.Components.Misc.Consumer
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Shared.Consent
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Shared.Insurance.EligibilityReferral

#End Region

Partial Friend Class frmAMPerson
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Each call takes exactly one branch of the meMode chain. The final Else catches every mode
    ''' without its own branch, such as ngAddPerson, ngUpdatePerson and ngUpdateApptSched. The
    ''' caption and buttons depend on msPersonID and the expiry checkbox, so run this after the
    ''' record is loaded.
    ''' </summary>
    Private Sub FormatForm()


        ' When adding a patient, Chart and Account appear only when launched from Scheduling.
        ' Change, Delete and Copy Demo are always hidden in this mode.
        If (meMode = ModificationMode.ngAddPatient) Then
            If modPersonLookup.geSource = Misc.SourceApplication.ngScheduling Then
                cmdChart.Visible = True
                cmdAccount.Visible = True
            Else
                cmdChart.Visible = False
                cmdAccount.Visible = False
            End If


            ' Pharmacy and Materials Management callers lose the insurance button here. Of all the
            ' branches, only insured mode sets it visible again.
            If modPersonLookup.geSource = Misc.SourceApplication.ngPharmacy _
                    Or (modPersonLookup.geSource = Misc.SourceApplication.ngMaterialsMgt) Then
                cmdIns.Visible = False
            End If

            cmdChange.Visible = False
            cmdDelete.Visible = False
            cmdCopyDemo.Visible = False
            Text = "Add Patient Information"

            ' Disable UDS 
            fraUDS(0).Enabled = False
            fraUDS(1).Enabled = False

            ' A CheckState of 1 is Checked, so the expiry date can be typed only while the expired
            ' box is ticked. Most branches repeat this test.
            If chkExpired.CheckState = 1 Then
                txtExpDate.Enabled = True
            Else
                txtExpDate.Enabled = False
            End If

        ElseIf (meMode = ModificationMode.ngUpdatePatient) Then
            cmdChart.Visible = False
            cmdChange.Visible = False
            cmdDelete.Visible = False
            cmdCopyDemo.Visible = False

            If modPersonLookup.geSource = Misc.SourceApplication.ngScheduling Then
                cmdAccount.Visible = True
            Else
                cmdAccount.Visible = False
            End If

            ' extra unique id
            If mbChartExists = True Then
                ' Once a chart exists, the medical record number and its label are shown. The
                ' field starts greyed out with the disabled colours and becomes editable only for
                ' users holding the SA_MBamBAMREOP operation.
                txtMedRec.Visible = True
                lblLabel(7).Visible = True

                ' Colours are looked up by name from gcMisc. Enabled, ForeColor and BackColor are
                ' set together in each branch so the look always matches the permission.
                txtMedRec.BackColor =
                    Drawing.Color.FromName(modPersonLookup.gcMisc.mmDisabledBackground)

                txtMedRec.Enabled = False

                If modPersonLookup.gcSecurity.CheckOperation(
                        PermPosOperation.SA_MBamBAMREOP) _
                    = True Then
                    With txtMedRec
                        .Enabled = True
                        .ForeColor = Drawing.Color.FromName(modPersonLookup.gcMisc.mmEnabledText)
                        .BackColor = Drawing.Color.FromName(modPersonLookup.gcMisc.mmEnabledBackground)
                    End With
                Else
                    With txtMedRec
                        .Enabled = False
                        .ForeColor = Drawing.Color.FromName(modPersonLookup.gcMisc.mmDisabledText)
                        .BackColor = Drawing.Color.FromName(modPersonLookup.gcMisc.mmDisabledBackground)
                    End With
                End If
            End If

            If modPersonLookup.geSource = Misc.SourceApplication.ngPharmacy _
                    Or (modPersonLookup.geSource = Misc.SourceApplication.ngMaterialsMgt) Then
                cmdIns.Visible = False
            End If

            Text = "Modify Patient Information"

            If chkExpired.CheckState = 1 Then
                txtExpDate.Enabled = True
            Else
                txtExpDate.Enabled = False
            End If

        ElseIf (meMode = ModificationMode.ngUpdateContact) Then
            cmdChart.Visible = False
            ' Contact, HOH, guarantor, relationship, insured and encounter-guarantor modes all
            ' show the relation combo together with its label, lblLabel(43).
            lblLabel(43).Visible = True
            cboRelation.Visible = True

            ' With no person loaded, the user can only copy demographics in. Once msPersonID is
            ' set, Change and Delete replace Copy Demo.
            If (msPersonID = Nothing) Then
                cmdChange.Visible = False
                cmdDelete.Visible = False
                cmdCopyDemo.Visible = True
            Else
                cmdChange.Visible = True
                cmdDelete.Visible = True
                cmdCopyDemo.Visible = False
            End If

            If modPersonLookup.geSource = Misc.SourceApplication.ngScheduling Then
                cmdAccount.Visible = True
            Else
                cmdAccount.Visible = False
            End If

            Text = "Modify Contact Information"

            If chkExpired.CheckState = 1 Then
                txtExpDate.Enabled = True
            Else
                txtExpDate.Enabled = False
            End If

        ElseIf (meMode = ModificationMode.ngUpdateHOH) Then
            cmdChart.Visible = False
            lblLabel(43).Visible = True
            cboRelation.Visible = True
            cmdHOH.Visible = False
            ' The HOH button and labels are hidden, and fraUDS(1) moves up to the lblHOH position.
            ' The same shift is applied further down for non-patients.
            fraUDS(1).Top = lblHOH.Top
            lblHOH.Visible = False
            lblHOHName.Visible = False

            If (msPersonID = Nothing) Then
                cmdChange.Visible = False
                cmdDelete.Visible = False
                cmdCopyDemo.Visible = True
            Else
                ' For an existing head of household, Change and Delete are offered only when the
                ' calling form is the person form.
                If modPersonLookup.geSourceForm = Misc.SourceCallingForm.ngPerson Then
                    cmdChange.Visible = True
                    cmdDelete.Visible = True
                Else
                    cmdChange.Visible = False
                    cmdDelete.Visible = False
                End If

                cmdCopyDemo.Visible = False
            End If

            If modPersonLookup.geSource = Misc.SourceApplication.ngScheduling Then
                cmdAccount.Visible = True
            Else
                cmdAccount.Visible = False
            End If

            Text = "Modify Head of Household Information"

            If chkExpired.CheckState = 1 Then
                txtExpDate.Enabled = True
            Else
                txtExpDate.Enabled = False
            End If

        ElseIf (meMode = ModificationMode.ngUpdateGuarantor) Then
            cmdChart.Visible = False
            lblLabel(43).Visible = True
            cboRelation.Visible = True

            If (msPersonID = Nothing) Then
                cmdChange.Visible = False
                cmdDelete.Visible = False
                cmdCopyDemo.Visible = True
            Else
                cmdChange.Visible = True
                cmdDelete.Visible = True
                cmdCopyDemo.Visible = False
            End If

            If modPersonLookup.geSource = Misc.SourceApplication.ngScheduling Then
                cmdAccount.Visible = True
            Else
                cmdAccount.Visible = False
            End If

            Text = "Modify Guarantor Information"

            If chkExpired.CheckState = 1 Then
                txtExpDate.Enabled = True
            Else
                txtExpDate.Enabled = False
            End If

            '******************************************************************************************************************
            ' PT 46103375 
            ' 1/6/10 - On Modify Relationship Information screen Change and Delete button should 
            '          be replaced with OK button.
            ' Call to Relationship Lookup for a New person or a new relationship the following fields
            '   should be Blank, Kids tab Relationship sub-tab Relationship should be Blank, and Category 
            '   should be Blank. If a new patient or new person is entered -they are entered in Person-  
            '   the relationship should have Parent.
            ' Call Relationship Lookup for an Existing person (person did not have Parent as  
            '      Relationship to Child, Relationship to Child should be given the choices of (Parent, 
            '      Guardian) from which the user must choose one.
            ' Call Relationshio lookup for an Existing person(person that already has Parent as 
            '      Relationship to Child) the Relationship(to Child) should default to Parent.
            '******************************************************************************************************************
        ElseIf (meMode = ModificationMode.ngUpdateRelationship) Then
            cmdChart.Visible = False
            lblLabel(43).Visible = True
            cboRelation.Visible = True
            cmdChange.Visible = False

            ' Relationship mode never shows Change. A new person gets the Add caption with Account
            ' hidden. An existing person gets Delete, the Modify caption and the Scheduling-only
            ' Account button.
            If (msPersonID = Nothing) Then
                cmdDelete.Visible = False
                cmdAccount.Visible = False
                cmdCopyDemo.Visible = True
                Text = "Add Relationship Information"
            Else
                cmdDelete.Visible = True
                cmdCopyDemo.Visible = False
                Text = "Modify Relationship Information"

                If (modPersonLookup.geSource = Misc.SourceApplication.ngScheduling) Then
                    cmdAccount.Visible = True
                Else
                    cmdAccount.Visible = False
                End If
            End If

            If chkExpired.CheckState = 1 Then
                txtExpDate.Enabled = True
            Else
                txtExpDate.Enabled = False
            End If

        ElseIf (meMode = ModificationMode.ngUpdateInsured) Then
            cmdChart.Visible = False
            lblLabel(43).Visible = True
            cboRelation.Visible = True
            cmdChange.Visible = False
            cmdDelete.Visible = False
            cmdAccount.Visible = False
            ' Insured mode shows cmdIns and hides Change, Delete and Account for every source
            ' application.
            cmdIns.Visible = True

            If (msPersonID = Nothing) Then
                cmdCopyDemo.Visible = True
            Else
                cmdCopyDemo.Visible = False
            End If

            Text = "Modify Insured Information"

            If chkExpired.CheckState = 1 Then
                txtExpDate.Enabled = True
            Else
                txtExpDate.Enabled = False
            End If

        ElseIf (meMode = ModificationMode.ngUpdateEncounterGuarantor) Then
            cmdChart.Visible = False
            lblLabel(43).Visible = True
            cboRelation.Visible = True

            If modPersonLookup.geSourceForm = Misc.SourceCallingForm.ngPerson Then
                cmdChange.Visible = True
            Else
                cmdChange.Visible = False
            End If

            ' Delete is shown but always disabled for an encounter guarantor. Change depends on
            ' the calling form, and Account is hidden for every source.
            cmdDelete.Visible = True
            cmdDelete.Enabled = False

            If (msPersonID = Nothing) Then
                cmdCopyDemo.Visible = True
            Else
                cmdCopyDemo.Visible = False
            End If

            Text = "Modify Encounter Guarantor Information"
            cmdAccount.Visible = False

            If chkExpired.CheckState = 1 Then
                txtExpDate.Enabled = True
            Else
                txtExpDate.Enabled = False
            End If

        Else
            cmdChart.Visible = False
            cmdChange.Visible = False
            cmdDelete.Visible = False
            cmdCopyDemo.Visible = False

            If modPersonLookup.geSource = Misc.SourceApplication.ngScheduling Then
                cmdAccount.Visible = True
            Else
                cmdAccount.Visible = False
            End If

            ' When a chart exists, the caption reads Update Patient and the UDS frames and expiry
            ' date keep their current state. Otherwise an empty msPersonID gives "Add Person
            ' Information" and a loaded one gives "Modify Person Information".
            If (mbChartExists) Then
                Text = "Update Patient Information"
            Else
                If (msPersonID = Nothing) Then
                    Text = "Add Person Information"
                Else
                    Text = "Modify Person Information"
                End If

                ' Disable UDS 
                fraUDS(0).Enabled = False
                fraUDS(1).Enabled = False

                If chkExpired.CheckState = 1 Then
                    txtExpDate.Enabled = True
                Else
                    txtExpDate.Enabled = False
                End If
            End If
        End If

        ' Immunization home-location controls are shown in every mode.
        lblImmuneHomeLocation.Visible = True
        cboImmuneHomeLocation.Visible = True

        'This checks to see if the customer wants to see the Contact_PreferenceId field on the form.
        If CBool(modPersonLookup.gcODBC.GetPracticePref(
                PreferenceKeyId.PN_WANT_CONTACT_PREFERENCE_BY_MODALITY, False)) Then
            ' The practice preference controls the contact preference combo and its label
            ' lblLabel(47) together, so they appear or disappear as a pair.
            cboContactPref.Visible = True
            cboContactPref.Enabled = True
            lblLabel(47).Visible = True

        Else
            cboContactPref.Visible = False
            cboContactPref.Enabled = False
            lblLabel(47).Visible = False
        End If

        '**************************************
        'PN_I5173-B Insured Button Should Not be Disabled
        '**************************************

        If Not modPersonLookup.gcSecurity.CheckModuleAddAccess(PermPosModule.PA_PN2_PERSON) _
            And Not modPersonLookup.gcSecurity.CheckModuleDeleteAccess(PermPosModule.PA_PN2_PERSON) _
            And Not modPersonLookup.gcSecurity.CheckModuleUpdateAccess(PermPosModule.PA_PN2_PERSON) _
            And Not modPersonLookup.gcSecurity.CheckModuleViewAccess(PermPosModule.PA_PN2_PERSON) Then

            ' VB's And does not short-circuit, so all four module checks run. The insurance button
            ' is disabled only when the user has none of add, delete, update or view access to the
            ' person module.
            cmdIns.Enabled = False

        End If

        If Not (modPersonLookup.gcSecurity.CheckOperation(PermPosOperation.SA_PA_PROMOTE_DEMOTE)) Then
            ' All four promote and demote buttons follow one operation permission. Both branches
            ' set them explicitly, so an earlier state never carries over.
            cmdPromote(0).Enabled = False
            cmdPromote(1).Enabled = False
            cmdDemote(0).Enabled = False
            cmdDemote(1).Enabled = False
        Else
            cmdPromote(0).Enabled = True
            cmdPromote(1).Enabled = True
            cmdDemote(0).Enabled = True
            cmdDemote(1).Enabled = True
        End If


        If msPersonID <> Nothing Then
            ' A loaded person re-enables the first UDS frame, undoing the disable applied in the
            ' add-patient and plain person branches. fraUDS(1) stays as those branches left it.
            fraUDS(0).Enabled = True
        End If

        If mbPatient = False Then

            If (meMode <> ModificationMode.ngAddPatient) Then
                ' For non-patients in any mode except add patient, the HOH controls are hidden and
                ' fraUDS(1) shifts up, matching the head-of-household layout.
                cmdHOH.Visible = False
                fraUDS(1).Top = lblHOH.Top
                lblHOH.Visible = False
                lblHOHName.Visible = False
            End If
        End If

        ' SetupTab settles which tabs and combos are shown before PositionControls runs.
        ' SaveOriginalPHIFieldValues runs after all setup and before the read-only lock below.
        SetupTab()
        PositionControls()
        InitZip()
        SaveOriginalPHIFieldValues()

        If Not modPersonLookup.gcSecurity.CheckModuleUpdateAccess(PermPosModule.PA_PN2_PERSON) Then

            ' This code sets all the input fields but excludes objects of type 
            ' (CommandButton).  To be able to still launch the procedures
            ' pertaining to these labeled buttons.  Pass these objects to
            ' the set user control to Read Only programmaticaly.
            modPersonLookup.gcMisc.SetReadOnlyForm(CType(Me, Object))

            ' Without update access, Cancel is relabelled Close and OK is disabled, except in
            ' ngUpdateApptSched where OK stays enabled. Insurance is disabled whatever the earlier
            ' module checks found.
            cmdCancel.Text = "Close"
            If meMode = ModificationMode.ngUpdateApptSched Then
                cmdOK.Enabled = True ' 03/01/09 PN Project- 4478 On a Reschedule Encounter, user shouldn't be able to make changes- Start
            Else
                cmdOK.Enabled = False ' 03/01/09 PN Project- 4478 - End
            End If

            cmdIns.Enabled = False

            If mbAutoFlow = True Then
                ' In auto-flow the flow and arrow buttons are re-enabled after the read-only pass,
                ' which leaves them usable on a locked form.
                cmdFlow.Enabled = True
                cmdArrow.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds vaEnable, a Y/N flag per tab in slots 1 to 9 as labelled beside each preset. It also
    ''' switches race and ethnicity between their dedicated combos and the user-defined ones, lays
    ''' those combos out left to right in twips, and passes the flags to FormatTab.
    ''' </summary>
    Private Sub SetupTab()
        Dim lCount As Short
        ' vaTab holds the five demographic captions, and its order also sets the left-to-right
        ' placement loop.
        Dim vaTab(4) As String
        Dim vaEnable(9) As String
        Dim lLoc As Short
        Dim sControl As String

        ' Any runtime error jumps to SetupTab_Error, which reports it and then still calls
        ' FormatTab with whatever flags were set so far.
        On Error GoTo SetupTab_Error

        ' The default strip shows five tabs. In the caption string, | separates tab titles and &
        ' marks each access key.
        tabPerson.TabsPerPage = 5

        vaEnable(1) = "N" ' Misc info
        vaEnable(2) = "N" ' Privacy info
        vaEnable(3) = "N" ' UDS info
        vaEnable(4) = "Y" ' employer
        vaEnable(5) = "Y" ' insured info
        vaEnable(6) = "Y" ' subscriber info
        vaEnable(7) = "Y" ' guarantor info
        vaEnable(8) = "Y" ' Patient contacts
        vaEnable(9) = "N" ' Patient History info

        tabPerson.Text = "&Demographics|Pri&vacy|E&mployer|&Relation/Role|Histor&y"
        ' Pharmacy and Materials Management get a single Demographics tab and lose the employer,
        ' insured and subscriber flags. Only Pharmacy then goes on to evaluate privacy, the
        ' user-defined tab and the guarantor flag.
        If (geSource = Misc.SourceApplication.ngPharmacy Or geSource = Misc.SourceApplication.ngMaterialsMgt) Then
            vaEnable(4) = "N"
            vaEnable(5) = "N"
            vaEnable(6) = "N"
            tabPerson.TabsPerPage = 1
            tabPerson.Text = "&Demographics"

            If (geSource = Misc.SourceApplication.ngPharmacy) Then
                ' 10.4 cm2.0 PT 182883 - add Privacy info tab for Pharmacy
                If (CBool(gcODBC.GetPracticePref(PreferenceKeyId.PN_WANT_PRIVACY_TAB_B, False))) Then
                    ' Pharmacy reads PN_WANT_PRIVACY_TAB_B, while other applications read
                    ' PN_WANT_PRIVACY_TAB.
                    vaEnable(1) = "Y"
                Else
                    vaEnable(1) = "N"
                End If

                ' 070816 I-774618
                vaEnable(2) = "Y"
                ' The Boolean result of SetupUserDefinedTab alone decides slot 2, so the Y preset
                ' just above never survives on its own.
                If SetupUserDefinedTab() = False Then
                    vaEnable(2) = "N"
                Else
                    vaEnable(2) = "Y"
                End If

                ' For Pharmacy, the guarantor slot 7 depends only on ReqFieldInUDS.
                If ReqFieldInUDS() Then
                    vaEnable(7) = "Y"
                Else
                    vaEnable(7) = "N"
                End If

            End If
        Else
            ' Other applications use this privacy preference. The status combos start disabled and
            ' open only with privacy-module rights: update access when a status is already shown,
            ' add access when the status text is empty.
            If CBool(gcODBC.GetPracticePref(PreferenceKeyId.PN_WANT_PRIVACY_TAB, False)) Then
                vaEnable(1) = "Y"

                cboPatientStatus.Enabled = False
                cboStatusChngReason.Enabled = False
                '2010.01.11 PT 8404401
                If Me.cboPatientStatus.Text <> Nothing Then
                    If modPersonLookup.gcSecurity.CheckModuleUpdateAccess(PermPosModule.PA_PN3_PERSON_PRIVACY) Then
                        cboPatientStatus.Enabled = True
                        cboStatusChngReason.Enabled = True
                    End If
                Else
                    If modPersonLookup.gcSecurity.CheckModuleAddAccess(PermPosModule.PA_PN3_PERSON_PRIVACY) Then
                        cboPatientStatus.Enabled = True
                        cboStatusChngReason.Enabled = True
                    End If
                End If
            End If

            'FT00000278 TRA-SCM029 8.2.2009: modify for page layout and repeated session functionality
            ' 070816 I-774618
            If SetupUserDefinedTab() = False Then

                vaEnable(2) = "N"

                ' to make sure UDS info tab does not get enable when not apply 
            Else
                vaEnable(2) = "Y"
            End If

            ' JIRA-46: Conditionally enable the Person History tab
            ' based on the User's Permission.
            If modPersonLookup.gcSecurity.CheckOperation(PermPosOperation.PA_VIEW_PERSON_LOG) Then
                ' The history tab needs both the view-log operation and a loaded person, so a new
                ' record keeps slot 9 at N.
                If Me.msPersonID <> Nothing Then
                    vaEnable(9) = "Y"
                End If
            End If

            '06/20/2017 - Added  some the  condition to disable employer tab for add patient.
            If meMode <> ModificationMode.ngAddPerson And meMode <> ModificationMode.ngUpdatePerson Then
                vaEnable(4) = "Y"
                If CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyId.BL_ENABLE_SELFPAY, False)) Then
                    vaEnable(7) = "Y"
                End If
            ElseIf Not mbPatient Then
                vaEnable(4) = "N"
            End If

            ' Race and ethnicity each have a dedicated combo and a user-defined alternative, and
            ' the UD preference is checked second, so it wins. For example, with PN_WANT_ETHNICITY
            ' and PN_ENABLE_UD_21 both true, cboUDS(6) is visible and cboEthnicity is hidden.
            If (CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyId.PN_WANT_ETHNICITY, False))) Then
                lblLabel(58).Visible = True
                cboEthnicity.Visible = True
                lblUD(21).Visible = False
                cboUDS(6).Visible = False
            Else
                lblLabel(58).Visible = False
                cboEthnicity.Visible = False
            End If

            'tw-31487 Enterprise preference controls whether UD Fields 20 and 21 are visible
            If (CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyId.PN_ENABLE_UD_21, False))) Then
                lblUD(21).Visible = True
                cboUDS(6).Visible = True
                lblLabel(58).Visible = False
                cboEthnicity.Visible = False
            Else
                lblUD(21).Visible = False
                cboUDS(6).Visible = False
            End If

            ' Race follows the same precedence: PN_ENABLE_UD_20 overrides PN_WANT_RACE, showing
            ' cboUDS(5) instead of cboRace.
            If (CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyId.PN_WANT_RACE, False))) Then
                lblLabel(16).Visible = True
                cboRace.Visible = True
                lblUD(20).Visible = False
                cboUDS(5).Visible = False
            Else
                lblLabel(16).Visible = False
                cboRace.Visible = False
            End If
            If (CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyId.PN_ENABLE_UD_20, False))) Then
                lblUD(20).Visible = True
                cboUDS(5).Visible = True
                lblLabel(16).Visible = False
                cboRace.Visible = False
            Else
                lblUD(20).Visible = False
                cboUDS(5).Visible = False
            End If

            ' Each caption is written to its label and kept in vaTab, whose order drives the
            ' placement loop below.
            vaTab(0) = "Race"
            lblLabel(16).Text = vaTab(0)
            vaTab(1) = "Pref Language"
            lblLabel(31).Text = vaTab(1)
            vaTab(2) = "Religion"
            lblLabel(18).Text = vaTab(2)
            vaTab(3) = "Church"
            lblLabel(19).Text = vaTab(3)
            vaTab(4) = "Ethnicity"
            lblLabel(58).Text = vaTab(4)

            If Not geSource = Misc.SourceApplication.ngPharmacy AndAlso Not geSource = Misc.SourceApplication.ngMaterialsMgt Then
                ' VB's Or evaluates every operand, so all twelve label preferences are read. Any
                ' one that is not Nothing turns on the UDS info flag.
                If gcODBC.GetPracticePref(PreferenceKeyId.PN_PERSON_LABEL_RACE, False) <> Nothing Or
                   gcODBC.GetPracticePref(PreferenceKeyId.PN_PERSON_LABEL_PREF_LANG, False) <> Nothing Or
                   gcODBC.GetPracticePref(PreferenceKeyId.PN_PERSON_LABEL_RELIGION, False) <> Nothing Or
                   gcODBC.GetPracticePref(PreferenceKeyId.PN_PERSON_LABEL_CHURCH, False) <> Nothing Or
                   gcODBC.GetPracticePref(PreferenceKeyId.PN_PERSON_LABEL_UD1, False) <> Nothing Or
                   gcODBC.GetPracticePref(PreferenceKeyId.PN_PERSON_LABEL_UD2, False) <> Nothing Or
                   gcODBC.GetPracticePref(PreferenceKeyId.PN_PERSON_LABEL_UD3, False) <> Nothing Or
                   gcODBC.GetPracticePref(PreferenceKeyId.PN_PERSON_LABEL_UD4, False) <> Nothing Or
                   gcODBC.GetPracticePref(PreferenceKeyId.PN_PERSON_LABEL_UD5, False) <> Nothing Or
                   gcODBC.GetPracticePref(PreferenceKeyId.PN_PERSON_LABEL_UD6, False) <> Nothing Or
                   gcODBC.GetPracticePref(PreferenceKeyId.PN_PERSON_LABEL_UD7, False) <> Nothing Or
                   gcODBC.GetPracticePref(PreferenceKeyId.PN_PERSON_LABEL_UD8, False) <> Nothing Then

                    vaEnable(3) = "Y" ' UD field could exist without tab
                End If
            End If


            ' Visible combos are packed left to right from 120 twips, and each placed pair
            ' advances lLoc by 1395 plus 90. With all five shown, race sits at 120, language at
            ' 1605, religion at 3090, church at 4575 and ethnicity at 6060. A hidden race or
            ' ethnicity combo is skipped without leaving a gap.
            lLoc = 120
            For lCount = 0 To 4    ' 5 addl tabs
                If vaTab(lCount) <> vbNullString Then
                    sControl = vaTab(lCount)
                    Select Case sControl
                        Case "Race"
                            If (CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyId.PN_WANT_RACE, False))) AndAlso
                               Not CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyId.PN_ENABLE_UD_20, False)) Then
                                ' TwipsToPixelsX converts the twip position into pixels for the
                                ' Windows Forms Left property.
                                lblLabel(16).Left = VB6.TwipsToPixelsX(lLoc)
                                cboRace.Left = VB6.TwipsToPixelsX(lLoc)
                                lLoc = (lLoc + 1395) + 90
                            End If
                        Case "Pref Language"
                            lblLabel(31).Left = VB6.TwipsToPixelsX(lLoc)
                            cboLang.Left = VB6.TwipsToPixelsX(lLoc)
                            lLoc = (lLoc + 1395) + 90

                        Case "Religion"
                            lblLabel(18).Left = VB6.TwipsToPixelsX(lLoc)
                            cboReligion.Left = VB6.TwipsToPixelsX(lLoc)
                            lLoc = (lLoc + 1395) + 90

                        Case "Church"
                            lblLabel(19).Left = VB6.TwipsToPixelsX(lLoc)
                            cboChurch.Left = VB6.TwipsToPixelsX(lLoc)
                            lLoc = (lLoc + 1395) + 90

                        Case "Ethnicity"
                            If (CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyId.PN_WANT_ETHNICITY, False))) AndAlso
                               Not CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyId.PN_ENABLE_UD_21, False)) Then
                                lblLabel(58).Left = VB6.TwipsToPixelsX(lLoc)
                                cboEthnicity.Left = VB6.TwipsToPixelsX(lLoc)
                                lLoc = (lLoc + 1395) + 90
                            End If
                    End Select
                End If
            Next lCount

            ' Contact preference takes the next free position after the last placed combo, for
            ' example 7545 twips when all five are shown, or 6060 when race is hidden.
            lblLabel(47).Left = VB6.TwipsToPixelsX(lLoc)
            cboContactPref.Left = VB6.TwipsToPixelsX(lLoc)

            '2010-09-29 pt_53074 moved to privacy tab must disable to make sure
            'it does not get enable when not apply
            ' 05/11/09 self pay project 4465 start
            If Not gcODBC.GetEnterprisePref(EnterprisePreferenceKeyId.BL_ENABLE_SELFPAY, False) Then
                ' The self-pay enterprise preference sets the guarantor flag here, replacing the
                ' value set by the mode check above.
                vaEnable(7) = "N"
            Else
                vaEnable(7) = "Y"

            End If

            If geSource = Misc.SourceApplication.ngPharmacy Then
                If ReqFieldInUDS() Then
                    vaEnable(7) = "Y"
                Else
                    vaEnable(7) = "N"
                End If
            End If
            ' 05/11/09 - end

        End If

SetupTab_Exit:
        ' This label is reached on both the normal and the error path, so FormatTab always
        ' receives the flag array, even a partly filled one.
        FormatTab(vaEnable)

        Exit Sub
SetupTab_Error:
        ' The error is reported with the form's type name and the method name, then execution
        ' resumes at the exit label instead of propagating the error.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "SetupTab")
        GoTo SetupTab_Exit

    End Sub

End Class
