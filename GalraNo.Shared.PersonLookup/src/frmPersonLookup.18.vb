' Lets the user add a new person, open or accept a listed person, or pick the patient as their own
' guarantor, contact or head of household, and it runs the lookup form's load, activate and close
' steps. The search mode in meSearchMode (or mePrevSearchMode during an external MPI search)
' decides how each action behaves. The patient's ID in msPatientPersonID is used to link the
' chosen person, whose ID ends up in msPersonID with a result code in miPersonStatus. The form
' then usually closes itself. Load runs its setup steps in a fixed order before any automatic
' search. Closing saves column layout if it changed, and FormClosed releases the form's
' references.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.[Shared].Consent

Partial Friend Class frmPersonLookup
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
    Implements System.Windows.Forms.IMessageFilter

#Region "Variable Declaration"

    'cmdOpen      - Opens a listed item

    'lstListing   - Displays the persons
    ' Specified by search criteria (cmd-Find button)

    ' +++ IMPORTANT NOTE: These variables are initialized in the Form's Initialize Event +++
    '   so that their values are true across multiple instances of this form

    'mbTextValueChanged - We need to know when the Text value
    ' of any field changes    

    'mclstlisting - This listbox was added in order to obtain the error caused in the calling class to.the lstlisting cellText
    'pSortAsc     - Picture objects
    'pSortDesc     - Picture objects
    'pPractice     - Picture objects
    'pEarth         - Picture objects
    'pFolder     - Picture objects
    'pEntChart     - Picture objects
    ''63399
    '60238
    'task# ENTCHRT integration-65615

#End Region

#Region "Sub Routines"

    ''' <summary>
    ''' Builds a frmAMPerson dialog and sets its mode from the search mode. It seeds the dialog with
    ''' the typed name, birth date and sex, then shows it with Go. Afterwards it copies back the
    ''' enterprise patient indicator, status and person ID. The lookup then closes itself unless
    ''' bKeepOpen was set.
    ''' </summary>
    Private Sub NewPerson()
        ' +++ VARIABLE DECLARATION +++
        Dim oPerson As frmAMPerson
        Dim sEncounterBirthDate As String
        Dim sMinBirthDate As String
        Dim sMaxBirthDate As String
        Dim dTempDate As Date
        Dim bKeepOpen As Boolean

        oPerson = New frmAMPerson
        sEncounterBirthDate = String.Empty
        sMinBirthDate = String.Empty
        sMaxBirthDate = String.Empty
        ' This is only a default. It is replaced by the parsed birth date when the birth date text
        ' is a valid date, and that value is used in the out-of-range message.
        dTempDate = CDate(Date.Now)
        bKeepOpen = False

        ' The search status is marked as "new" before the dialog opens. It is changed to cancelled
        ' below if the dialog returns status 3014.
        meSearchStatus = Epm.Components.Misc.LookupSearchStatus.ngLookupNew

        ' +++ This code does not belong here. 
        '   Let frmAdmCreatePatient handle this form closing on itself +++
        If gcEMPI.MPIMode = GalraNo.[Shared].ExternalMpi.NGCEMPI.ngMPIMode.MPI_Client Then
            ' In MPI client mode, cached external MPI data is cleared. The global person and
            ' patient objects are replaced with fresh instances, but only if they already exist,
            ' so the new dialog does not start with data from an earlier lookup.
            gcEMPI.Clear()
            If Not gcPerson Is Nothing Then
                gcPerson = Nothing
                gcPerson = New ZENREROPerson
            End If
            If Not gcPatient Is Nothing Then
                gcPatient = Nothing
                gcPatient = New ZENREROPatient
            End If
        End If

        ' +++ MAIN START +++
        If meSearchMode = SearchMode.ngSearchChartDetails And FormLoaded("frmAMPerson") Then
            ' Only one AM form is allowed to be open at a time
            With oPerson
                ' Chart-details branch, used when frmAMPerson is already loaded. The dialog opens
                ' in appointment-scheduling update mode and is given a back-reference to this
                ' lookup. Sex, keep-open and the MPI birth date checks are not applied on this
                ' path.
                .Mode = frmAMPerson.ModificationMode.ngUpdateApptSched
                .PersonLookupInstance = Me
                .LastName = txtLast.Text
                .FirstName = txtFirst.Text
                .MiddleName = txtMiddle.Text
                .BirthDate = txtBirthDate.Text
                .DefEntChartInd = msDefEntChartInd
                .EnterpriseChart = mbEntChartInd
                .EntPatientInd = msEntPatientInd
                ' Go shows the dialog. The properties read right after it hold whatever the dialog
                ' left there.
                .Go()
                msEntPatientInd = .EntPatientInd
                miPersonStatus = .Status
                msPersonID = .PersonID
                ' Status 3014 from the dialog is treated as a cancelled lookup.
                If miPersonStatus = 3014 Then
                    meSearchStatus = Epm.Components.Misc.LookupSearchStatus.ngLookupStatusCancelled
                End If
            End With
        Else

            If meSearchMode = SearchMode.ngSearchPatients Or meSearchMode = SearchMode.ngSearchPersons Then
                ' bKeepOpen can only become True for patient or person searches whose source
                ' application is msMMPlaybook. In every other case the lookup closes after the
                ' dialog.
                bKeepOpen = (geSource = Epm.Components.Misc.SourceApplication.msMMPlaybook)
            End If

            With oPerson
                ' Each relationship mode (contact, head of household, guarantor, case guarantor,
                ' encounter guarantor, relationship) also passes the patient's person ID, so the
                ' new person can be linked to that patient. Any mode not listed falls back to
                ' adding a plain person.
                If meSearchMode = SearchMode.ngSearchPatients Then
                    .Mode = frmAMPerson.ModificationMode.ngAddPatient
                    If meSearchMode = SearchMode.ngSearchApptSched Then
                        .ModeAppt = frmAMPerson.ModificationMode.ngUpdateApptSched
                    End If

                ElseIf meSearchMode = SearchMode.ngSearchContact Then
                    .Mode = frmAMPerson.ModificationMode.ngUpdateContact
                    .PatientPersonID = msPatientPersonID

                ElseIf meSearchMode = SearchMode.ngSearchHOH Then
                    .Mode = frmAMPerson.ModificationMode.ngUpdateHOH
                    .PatientPersonID = msPatientPersonID

                ElseIf meSearchMode = SearchMode.ngSearchGuarantor Then
                    .Mode = frmAMPerson.ModificationMode.ngUpdateGuarantor
                    .PatientPersonID = msPatientPersonID

                ElseIf meSearchMode = SearchMode.ngSearchCaseGuarantor Then
                    .Mode = frmAMPerson.ModificationMode.ngUpdateCaseGuarantor
                    .PatientPersonID = msPatientPersonID

                ElseIf meSearchMode = SearchMode.ngSearchEncGuarantor Then
                    .Mode = frmAMPerson.ModificationMode.ngUpdateEncounterGuarantor
                    .PatientPersonID = msPatientPersonID
                    ' Only the encounter guarantor mode also receives the encounter ID and a
                    ' back-reference to this lookup.
                    .EncounterID = msEncID
                    .PersonLookupInstance = Me
                ElseIf meSearchMode = SearchMode.ngSearchRelationship Then
                    .Mode = frmAMPerson.ModificationMode.ngUpdateRelationship
                    .PatientPersonID = msPatientPersonID
                ElseIf meSearchMode = SearchMode.ngSearchApptSched Then
                    .Mode = frmAMPerson.ModificationMode.ngUpdateApptSched
                ElseIf meSearchMode = SearchMode.ngSearchChartDetails Then
                    .Mode = frmAMPerson.ModificationMode.ngUpdateApptSched
                    .PersonLookupInstance = Me
                ElseIf meSearchMode = SearchMode.ngSearchExternalMPI Then
                    ' During an external MPI search, the dialog mode comes from the search mode
                    ' that was active before the switch. It follows the same mapping as above,
                    ' except that the encounter guarantor case here gets no PersonLookupInstance.
                    If mePrevSearchMode = SearchMode.ngSearchPatients Then
                        .Mode = frmAMPerson.ModificationMode.ngAddPatient
                    ElseIf mePrevSearchMode = SearchMode.ngSearchContact Then
                        .Mode = frmAMPerson.ModificationMode.ngUpdateContact
                        .PatientPersonID = msPatientPersonID
                    ElseIf mePrevSearchMode = SearchMode.ngSearchHOH Then
                        .Mode = frmAMPerson.ModificationMode.ngUpdateHOH
                        .PatientPersonID = msPatientPersonID
                    ElseIf mePrevSearchMode = SearchMode.ngSearchGuarantor Then
                        .Mode = frmAMPerson.ModificationMode.ngUpdateGuarantor
                        .PatientPersonID = msPatientPersonID
                    ElseIf mePrevSearchMode = SearchMode.ngSearchCaseGuarantor Then
                        .Mode = frmAMPerson.ModificationMode.ngUpdateCaseGuarantor
                        .PatientPersonID = msPatientPersonID
                    ElseIf mePrevSearchMode = SearchMode.ngSearchEncGuarantor Then
                        .Mode = frmAMPerson.ModificationMode.ngUpdateEncounterGuarantor
                        .PatientPersonID = msPatientPersonID
                        .EncounterID = msEncID
                    ElseIf mePrevSearchMode = SearchMode.ngSearchRelationship Then
                        .Mode = frmAMPerson.ModificationMode.ngUpdateRelationship
                        .PatientPersonID = msPatientPersonID
                    ElseIf mePrevSearchMode = SearchMode.ngSearchApptSched Then
                        .Mode = frmAMPerson.ModificationMode.ngUpdateApptSched
                    ElseIf mePrevSearchMode = SearchMode.ngSearchChartDetails Then
                        .Mode = frmAMPerson.ModificationMode.ngUpdateApptSched
                        .PersonLookupInstance = Me
                    Else
                        .Mode = frmAMPerson.ModificationMode.ngAddPerson
                    End If
                Else
                    .Mode = frmAMPerson.ModificationMode.ngAddPerson
                End If

                .LastName = txtLast.Text
                .FirstName = txtFirst.Text
                .MiddleName = txtMiddle.Text
                .BirthDate = txtBirthDate.Text
                ' ListIndex -1 means no sex is selected, so Sex is left unset. Otherwise the value
                ' comes from column 1 of the selected combo row.
                If cboSex.ListIndex <> -1 Then
                    .Sex = CStr(gcMisc.MMGetCurrentComboValue(cboSex, 1, cboSex.ListIndex))
                End If

                ' +++ External MPI bailout detection - we have two recson for the bailout.  The user has enter an invalid date. +++
                If gcEMPI.MPIMode = GalraNo.[Shared].ExternalMpi.NGCEMPI.ngMPIMode.MPI_Client Then
                    ' The birth date checks below run only when the Find button shows "EAD &Find"
                    ' and a raw birth date was typed.
                    .ExternalMPIMode = True
                    If cmdFind.Text = "EAD &Find" And Not txtBirthDate.RawData = vbNullString Then
                        ' +++ We are in MPI processing, and have enter DOB +++
                        If IsDate(txtBirthDate.Text) Then dTempDate = Convert.ToDateTime(txtBirthDate.Text)
                        If IsDate(txtBirthDate.Text) Or txtBirthDate.RawData = vbNullString Then
                            ' +++ Format the DOB for query +++
                            sEncounterBirthDate = Mid$(txtBirthDate.RawData, 5, 4) & Mid$(txtBirthDate.RawData, 1, 2) & Mid$(txtBirthDate.RawData, 3, 2)
                            ' +++ Format the max DOB for query +++
                            sMaxBirthDate = Date.Today.ToString("yyyMMdd")
                            ' +++ Format the min DOB for query +++
                            sMinBirthDate = Format(txtBirthDate.MinDate, "yyyMMdd")
                        Else
                            ' For unparseable text, the message shows the range from MinDate to
                            ' today. The birth date is then cleared and the dialog disposed, and
                            ' the sub exits without closing the lookup or showing the dialog.
                            gcMisc.ShowMessageBox(txtBirthDate.Text & " is not a valid date.  The valid date range is " & CStr(txtBirthDate.MinDate) & " to " & CStr(Date.Today) & ".", MsgBoxStyle.Critical, "")
                            .BirthDate = Nothing
                            oPerson.Dispose()
                            Exit Sub
                        End If
                        ' The range test compares strings, not dates. A birth date later than the
                        ' max string or earlier than the MinDate string takes the same exit path
                        ' as an invalid date.
                        If ((sEncounterBirthDate > sMaxBirthDate) Or (sEncounterBirthDate < sMinBirthDate)) And Not txtBirthDate.RawData = vbNullString Then
                            ' +++ Not a valid date entered by the user +++
                            gcMisc.ShowMessageBox(Format(dTempDate, "MM/dd/yyy").ToString & " is not a valid date.  The valid date range is " & CStr(txtBirthDate.MinDate) & " to " & CStr(Date.Today) & ".", MsgBoxStyle.Critical, "")
                            .BirthDate = Nothing
                            oPerson.Dispose()
                            Exit Sub
                        End If
                    End If
                End If

                ' +++ END 17437 Code Block ++++
                .KeepPLOpen = bKeepOpen
                ' The enterprise chart values go to the dialog and come back after Go, so an
                ' edited indicator is kept for later caret changes and opens.
                .DefEntChartInd = msDefEntChartInd
                .EnterpriseChart = mbEntChartInd
                .EntPatientInd = msEntPatientInd
                .Go()
                msEntPatientInd = .EntPatientInd
                miPersonStatus = .Status
                msPersonID = .PersonID
                ' A cancel also clears bKeepOpen, so the lookup closes even in the keep-open case.
                If miPersonStatus = 3014 Then
                    meSearchStatus = Epm.Components.Misc.LookupSearchStatus.ngLookupStatusCancelled
                    bKeepOpen = False
                End If
            End With
        End If

        ' The dialog is disposed only after its results were copied into this form's fields.
        If bKeepOpen = False Then Me.Close()
        oPerson.Dispose()
    End Sub

    ' The Patient Button has been clicked
    Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
        ' pbOpen keeps its value between clicks on this form. It blocks re-entry while SelectItem
        ' runs, so a click that arrives during the refreshes is ignored.
        Static pbOpen As Boolean

        If (msPatientShareType = "I" Or msPatientShareType = "B") Then
            Dim sPatSharetype As String
            ' When ListSelection(0) is zero or less and the source is MMPIMAGEPAC, the row index
            ' comes from mclstListing.ListIndex instead of the listing selection.
            If lstListing.ListSelection(0) <= 0 And geSource = Epm.Components.Misc.SourceApplication.MMPIMAGEPAC Then
                sPatSharetype = lstListing.CellText(mclstListing.ListIndex, eColumns.miPATIENT_SHARE_TYPE)
            Else
                sPatSharetype = lstListing.CellText(lstListing.ListSelection(0), eColumns.miPATIENT_SHARE_TYPE)
            End If
            If sPatSharetype = vbNullString Then
                cmdAccept_Click(eventSender, eventArgs)
                Exit Sub
            End If
        End If

        If Not pbOpen Then
            ' The button is disabled and the wait cursor shown while SelectItem runs. Both are
            ' restored in reverse order afterwards.
            cmdOpen.Enabled = False
            Cursor.Current = Cursors.WaitCursor
            Me.Refresh()
            'attempts to open person if the person has been selected in the listbox
            pbOpen = True
            SelectItem()
            pbOpen = False
            Cursor.Current = Cursors.Default
            Me.Refresh()
            cmdOpen.Enabled = True
        End If
    End Sub

    ' The Cmd-Provider button have been clicked
    Private Sub cmdProvider_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProvider.ClickEvent
        ' Handling is passed to mcProviderSearch.
        mcProviderSearch.ButtonClick()
    End Sub

    ' The Cmd-Self button have been clicked
    Private Sub cmdSelf_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelf.Click
        ' +++ VARIABLE DECLARATION +++
        Dim iResponse As Short
        ' sContactType stays empty for any mode not listed below, so PostPerson then carries an
        ' empty contact type.
        Dim sContactType As String = String.Empty
        Dim oPersonLookup As ZENREROPersonLookup

        ' +++ MAIN START +++
        oPersonLookup = New ZENREROPersonLookup

        Cursor.Current = Cursors.WaitCursor

        ' In the guarantor modes the patient becomes their own guarantor. If GetPersonAge reports
        ' under 18, the user must confirm, and No is the default button. The age check is skipped
        ' when there is no patient person ID.
        Select Case meSearchMode
            Case SearchMode.ngSearchGuarantor, SearchMode.ngSearchCaseGuarantor, SearchMode.ngSearchEncGuarantor
                If Len(msPatientPersonID) > 0 Then
                    If oPersonLookup.GetPersonAge(msPatientPersonID) < 18 Then
                        iResponse = gcMisc.ShowMessageBox("You are selecting a minor as a guarantor. Are you sure?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "")
                    Else
                        iResponse = MsgBoxResult.Yes
                    End If
                Else
                    iResponse = MsgBoxResult.Yes
                End If

                If meSearchMode = SearchMode.ngSearchGuarantor Then
                    sContactType = "GUARANTOR"
                ElseIf meSearchMode = SearchMode.ngSearchEncGuarantor Then
                    sContactType = "ENCGUARANTOR"
                ElseIf meSearchMode = SearchMode.ngSearchCaseGuarantor Then
                    sContactType = "CASEGUARANTOR"
                End If
            Case SearchMode.ngSearchContact
                sContactType = "CONTACT"
                iResponse = MsgBoxResult.Yes
            Case SearchMode.ngSearchHOH
                sContactType = "HOH"
                iResponse = MsgBoxResult.Yes

            Case Else
                iResponse = MsgBoxResult.Yes
        End Select
        ' Any answer other than Yes restores the cursor and exits before any relationship is
        ' written.
        If iResponse <> MsgBoxResult.Yes Then
            ' 34619
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        ' The chosen person is the patient, so msPersonID takes the patient's ID before
        ' SetRelationships writes it.
        msPersonID = msPatientPersonID
        ' Set Relationships
        SetRelationships()

        ' The person status is set to 3011 before the results are posted and the form closes.
        miPersonStatus = 3011
        ' Both messages are posted only when gcPlaybook exists. PostPerson carries the person ID
        ' and contact type, and the second message carries geSourceForm.
        If Not gcPlaybook Is Nothing Then gcPlaybook.MMPostMessage(GalraNo.Epm.Components.Playbook.QBCalls.PostPerson, vbNullString, msPersonID, sContactType)
        'task# ENTCHRT integration-65615
        If Not gcPlaybook Is Nothing Then gcPlaybook.MMPostMessage(GalraNo.Epm.Components.Playbook.QBCalls.INTGENT_PL_THEN_LOAD, vbNullString, geSourceForm)

        oPersonLookup = Nothing

        Me.Close()

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Writes the link between msPatientPersonID and msPersonID for the current mode. Guarantor,
    ''' and head of household only when called from admissions, update the patient row through
    ''' mcTrans. Encounter guarantor posts a message instead. All other modes write nothing.
    ''' </summary>
    Private Sub SetRelationships()
        ' +++ VARIABLE DECLARATION +++
        Dim iResult As Short

        ' +++ MAIN START +++
        Select Case meSearchMode
            Case SearchMode.ngSearchGuarantor
                ' Set patient/guar relationship
                With mcTrans
                    .Init()
                    .Trans = "UPDATE"
                    .Columns = vbNullString
                    .Table = "patient"
                    ' Single quotes are doubled in both IDs so each value fits inside its quoted
                    ' literal. For example, O'Brien becomes O''Brien.
                    .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' " & "and person_id = '" & Replace(msPatientPersonID, "'", "''") & "'"
                    .VarColumns = "guar_id, guar_type"
                    ' Vars is indexed from 1 in VarColumns order, so guar_id gets the selected
                    ' person ID and guar_type gets "P".
                    .Vars(1) = msPersonID
                    .Vars(2) = "P"
                End With

                ' The transaction runs through gcODBC.DBTransSingle with moTrans, and its outcome
                ' is passed to gcMisc.Process.
                iResult = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))

            Case SearchMode.ngSearchHOH
                ' Set patient/hoh relationship
                If geSourceForm = Epm.Components.Misc.SourceCallingForm.msCallingAdmissions Then
                    ' The head of household column is updated only when the calling form is
                    ' admissions. From other callers this mode writes nothing here.
                    With mcTrans
                        .Init()
                        .Trans = "UPDATE"
                        .Columns = vbNullString
                        .Table = "patient"
                        .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' " & "and person_id = '" & Replace(msPatientPersonID, "'", "''") & "'"
                        .VarColumns = "head_of_household_id"
                        .Vars(1) = msPersonID
                    End With

                    iResult = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                End If

            ' The encounter guarantor is not written directly. A message with the patient ID and
            ' encounter ID is posted only when gcPlaybook exists.
            Case SearchMode.ngSearchEncGuarantor
                'POST QB-5095 to set Encounter Guarantor
                If Not gcPlaybook Is Nothing Then gcPlaybook.MMPostMessage(GalraNo.Epm.Components.Playbook.QBCalls.PostEncounterGuarantor, vbNullString, msPatientPersonID, msEncID)
        End Select
    End Sub

    ''' <summary>
    ''' Only hides the New button. Nothing is made visible again when mbSearchOnly is False.
    ''' </summary>
    Private Sub SearchOnlyMode()
        ' +++ MAIN STRAT +++
        ' Make adjustment to the Search Lookup form if Chart is in Search Only Mode
        If mbSearchOnly Then
            cmdNew.Visible = False

        End If
    End Sub

    Private Sub cmdUDSearch_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUDSearch.ClickEvent
        ' Handling is passed to mcUDPersonSearch.
        mcUDPersonSearch.ButtonClick()
    End Sub

    ''' <summary>
    ''' Because pbActivated is a Static local in an instance method, the focus logic below runs only
    ''' on the first activation of each form instance. Later activations leave focus where the user
    ''' put it.
    ''' </summary>
    Private Sub frmPersonLookup_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' +++ VARIABLE DECLARATION +++
        Static pbActivated As Boolean
        Dim sFocusPref As Object

        ' +++ MAIN START +++
        If Not pbActivated Then

            pbActivated = True
            ' Set Focus to the Last Name
            txtLast.Focus()

            ' +++ if this form is called from the PMC
            If geSource = Epm.Components.Misc.SourceApplication.PMC Then
                ' From PMC, the user preference cache is reset so the focus preference read next
                ' is fresh.
                gcODBC.ResetCache(Epm.Components.App.PrefCacheID.ngPrefCacheUser)
            End If

            ' The preference code picks the starting field. "BD" means birth date, "EN" encounter,
            ' "HP" home phone, "LN" last name, "MRN" medical record, "PN" policy and "SSN" SSN. A
            ' field gets focus only if it is enabled. Any other value leaves focus on last name.
            sFocusPref = gcODBC.GetUserPref(Epm.Components.App.PreferenceKeyID.PLDefaultFocusCombo, False)

            If sFocusPref = "BD" Then
                If txtBirthDate.Enabled = True Then txtBirthDate.Focus()
            ElseIf sFocusPref = "EN" Then
                If txtEncounterNbr.Enabled = True Then txtEncounterNbr.Focus()
            ElseIf sFocusPref = "HP" Then
                If txtHomePhone.Enabled = True Then txtHomePhone.Focus()
            ElseIf sFocusPref = "LN" Then
                If txtLast.Enabled = True Then txtLast.Focus()
            ElseIf sFocusPref = "MRN" Then
                If txtMedRec.Enabled = True Then txtMedRec.Focus()
            ElseIf sFocusPref = "PN" Then
                If txtPolicyNbr.Enabled = True Then txtPolicyNbr.Focus()
            ElseIf sFocusPref = "SSN" Then
                If txtSSN.Enabled = True Then txtSSN.Focus()
            End If
        End If

    End Sub

    ' The form is being loaded
    Private Sub frmPersonLookup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Errors during load jump to ErrorHandler. It reports them and continues at ExitSub, so
        ' the form still finishes loading.
        On Error GoTo ErrorHandler
        mbAdd2Incl = False

        Cursor.Current = Cursors.WaitCursor
        If Not gcPlaybook Is Nothing Then gcPlaybook.MMRegObject(Me)

        gcMisc.SetFormDefaults(Me, True)

        SetTabOrder()

        ' +++ Initialize/reset the flag +++
        mbColumnPreferencesDirty = False

        meSearchStatus = Epm.Components.Misc.LookupSearchStatus.ngLookupSearchMode

        miPersonStatus = 3008 'clear the person status
        ' The scoping level decides below whether the system setting is also needed for secure
        ' lookup.
        miScopeLevel = GetSystemInfo("scoping_level")
        meOriginalSearchMode = CType(meSearchMode, SearchMode)

        mbSecureLookupEnabled = False
        miEMPIStatus = GalraNo.[Shared].ExternalMpi.NGCEMPI.ngEMPIStatus.EMPI_PERSON

        mbUserHasSecLookupPermission = gcSecurity.CheckOperation(Epm.Components.Security.PermPosOperation.ngSecLookup)
        mbSecLookupSysInfoEnabled = (GetSystemInfo("secure_lookup_ind") <> 0)

        ' At scoping level 0, the user's secure lookup permission alone enables secure lookup. At
        ' any other level, secure_lookup_ind must also be non-zero.
        If miScopeLevel = 0 Then

            ' +++ If the user has permission. +++
            If mbUserHasSecLookupPermission = True Then mbSecureLookupEnabled = True

        Else
            If (mbUserHasSecLookupPermission = True) And (mbSecLookupSysInfoEnabled = True) Then mbSecureLookupEnabled = True

        End If

        If (gcLicense.ValidateLicense(GalraNo.[Shared].Licensing.License.Product.ngNextMD) = True) Then

            ' Errors while setting up the licensed services are suppressed. The flag becomes True
            ' only if the service reports being configured and no error was raised. Without the
            ' license the flag is False.
            On Error Resume Next

            mobjNextMDServices.SetSession(gcMisc.User, gcMisc.EnterpriseID, gcMisc.PracticeID)
            If mobjNextMDServices.IsNextMDConfigured Then
                If Err.Number = 0 Then mbNextMDEnabled = True
            End If

            On Error GoTo ErrorHandler

        Else
            mbNextMDEnabled = False
        End If

        ' mbLoading stays True through all the setup calls below and is cleared just before the
        ' cursor is restored.
        mbLoading = True

        ' center the form
        Me.CenterForm()
        ' The setup order matters: list boxes first, then criteria cleared, controls and defaults
        ' loaded, popup menu built, relationships populated, search-only and MPI adjustments. Any
        ' automatic search runs last.
        Me.SetupFormStyle(0)
        ' set up needed list boxes
        SetupListBoxes()

        ' clear all labels & text boxes
        ClearCriteria()

        FormUseObjects()
        LoadControls()

        LoadDefaults()
        ' Install the right-click pop-up menu on the listings
        BuildPopUpMenu()

        ' Populate forms
        PopulateForm()

        SearchOnlyMode()

        If meSearchMode = SearchMode.ngSearchExternalMPI Then
            SetupEMPIMode()
        End If

        'Loading data direct into Lookup screen      -33405
        If gbCustomChartSilentMode Or (geSource = Epm.Components.Misc.SourceApplication.MMGear AndAlso mbTextValueChanged) Then
            ' An automatic search runs when custom chart silent mode is on, or when the source is
            ' MMGear and the criteria text was already changed. The change flag is then cleared.
            FindItems()
            mbTextValueChanged = False
        End If

        mbLoading = False
        Cursor.Current = Cursors.Default

        ' +++ All done migrating the desired data +++
        gsPatientSyncPersonIDs = Nothing
' ExitSub is reached on both the normal and error paths, so the window update lock is always
' released with LockWindowUpdate(0).
ExitSub:
        LockWindowUpdate(0)

        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "FormLoad")

        GoTo ExitSub
    End Sub

    ''' <summary>
    ''' Existing relationships are loaded only for the contact, guarantor and head of household
    ''' modes. Relationship mode does nothing here.
    ''' </summary>
    Private Sub PopulateForm()
        Select Case meSearchMode

            Case SearchMode.ngSearchContact, SearchMode.ngSearchGuarantor, SearchMode.ngSearchEncGuarantor, SearchMode.ngSearchCaseGuarantor, SearchMode.ngSearchHOH
                GetRelationships()

            Case SearchMode.ngSearchRelationship

        End Select
    End Sub

    Private Sub frmPersonLookup_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' +++ VARIABLE DECLARATION +++
        Dim Cancel As Boolean = eventArgs.Cancel
        ' Cancel is copied from the event args and written back unchanged, so this handler never
        ' blocks the close.
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        ' +++ MAIN START +++
        If mbColumnPreferencesDirty = True Then
            ' Save column widths
            mclstListing.SaveColumnOrder(Me.Name)
        End If

        ' The form is taken out of the application message filters. For PMC callers the database
        ' connection is also closed here.
        Application.RemoveMessageFilter(Me)
        If Not gcODBC Is Nothing AndAlso geSource = Epm.Components.Misc.SourceApplication.PMC Then
            gcODBC.DBDisconnect()
        End If
        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Arrays and references are released after closing. Document and document type IDs are kept
    ''' when gcSecurity.ProductID is ngDocuSys, and an open advanced search form is closed.
    ''' </summary>
    Private Sub frmPersonLookup_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' release object pointers
        Array.Clear(moTrans, 0, (moTrans.Length))

        masSQLData = Nothing
        masDynamicList = Nothing
        masUDPickList = Nothing
        mclstListing = Nothing
        msProvider = Nothing
        msUDPersonSearch = Nothing
        msEnrollStatus = Nothing
        msAdvancedFilterSQL = Nothing
        miHavingCount = Nothing


        ' The popup menu is destroyed here. Its reference is cleared further down with the other
        ' objects.
        mnuPopup.Destroy()

        mbDocTypeDirty = Nothing
        mbCategoryDirty = Nothing
        mbSearchNonPersonImages = Nothing
        mbAdvancedDirty = Nothing
        If gcSecurity.ProductID <> GalraNo.[Shared].Licensing.License.Product.ngDocuSys Then
            msDocumentId = Nothing
            msDocTypeId = Nothing
        End If
        msCategoryId = Nothing
        msIndexValue = Nothing
        msDocFieldId = Nothing
        msAdditionalCaptionText = Nothing
        mbReturnAllResults = Nothing

        If FormLoaded("frmAdvancedSearch") Then
            mfrmAdvancedSearch.Close()
        End If

        mnuPopup = Nothing
        pSortAsc = Nothing
        pSortDesc = Nothing
        pPractice = Nothing
        pEarth = Nothing
        pFolder = Nothing
        pEntChart = Nothing
        mcTrans = Nothing
        mcProviderSearch = Nothing
        mcUDPersonSearch = Nothing
        mbOpenPatientFromPatientLookup = False

    End Sub

    ''' <summary>
    ''' In include/exclude add mode, Accept is enabled only when the caret row has no
    ''' include/exclude ID. With enterprise charting on and a source other than MMPIMAGEPAC,
    ''' msEntPatientInd follows the caret row.
    ''' </summary>
    Private Sub lstListing_CaretChange(ByVal Index As Integer) Handles lstListing.CaretChange
        ' +++ VARIABLE DECLARATION +++
        Dim lstIndex As Short
        Dim sTextMatrix As String

        ' +++ MAIN START +++
        lstIndex = CShort(Index)
        ' lstIndex was already set above, so the conversion here has no further effect.
        If mbAdd2Incl = True Then
            lstIndex = CShort(Index)
            sTextMatrix = mclstListing.TextMatrix(lstIndex, eColumns.miINCL_EXCL_ID, Nothing)

            If sTextMatrix = vbNullString Then
                cmdAccept.Enabled = True
            Else
                cmdAccept.Enabled = False
            End If
        End If
        If mbEntChartInd = True And geSource <> Epm.Components.Misc.SourceApplication.MMPIMAGEPAC Then
            msEntPatientInd = mclstListing.TextMatrix(lstIndex, eColumns.miDEF_ENT_CHART_IND, Nothing)
        End If

    End Sub

    ' Set update flag if columns re-ordered, so column widths and
    '   orders can be saved
    Private Sub lstListing_ColumnSize() Handles lstListing.ColumnSize
        ' Resizing and reordering both only set the dirty flag. FormClosing saves the column order
        ' once if it is set.
        mbColumnPreferencesDirty = True
    End Sub

    Private Sub lstListing_ColumnsReordered() Handles lstListing.ColumnsReordered
        mbColumnPreferencesDirty = True
    End Sub

#End Region

#Region "TextBox Events"

#End Region

End Class
