' Runs the person maintenance form's right-click menus for relationships and head of household,
' its OK-button save path, and a few database helpers. MenuRelationship and MenuHOH build a popup
' menu, read the chosen item and act on it, changing shared form state such as msPersonID,
' msHOHID, meMode, mbDirty and mbHOHDirty. cmdOK_Click runs a fixed chain of checks: existing
' chart, mode redirects, validation, phone, SSN, contact and email checks, duplicates, then age
' and expired prompts. It then inserts or updates the person and posts a playbook message before
' closing. ReloadPersonMaint resets cached values and reloads the form after a duplicate is found.
Imports GalraNo.Shared.Consent
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral

Partial Friend Class frmAMPerson
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Shows the relationship list's context menu, at ctlTemp when given, and carries out the
    ''' chosen action on the selected row of mclstRelations.
    ''' </summary>
    Private Sub MenuRelationship(Optional ByRef ctlTemp As Object = Nothing)

        ' These values are the one-based positions of the AddItem calls below, in order. They are
        ' compared with the PopupMenu result and also used with .Item(kHide).
        Const kNew As Short = 1
        Const kOpen As Short = 2
        Const kCreateSupportRole As Short = 3
        Const kHide As Short = 4
        Const kDelete As Short = 5

        ' Column indexes into mclstRelations rows. The related person id and relationship type
        ' code are read for the delete call, the hide column holds the hide picture, and the type
        ' and name columns are read for the event log text.
        Const kRelPersonIdFieldCol As Short = 0
        Const kRelTypeFieldCol As Short = 2
        Const kHideColumn As Short = 4
        Const kRelTypeCol As Short = 5
        Const kRelNameFieldCol As Short = 6

        Dim oRightClkMenu As New MITAREXPopupMenuList
        Dim iItemReturned As Short
        Dim iNumRelations As Integer
        Dim iCurItem As Short
        Dim sRelCode As String

        With oRightClkMenu
            iNumRelations = mclstRelations.ListCount
            iCurItem = mclstRelations.ListIndex
            .AddItem("&New...", 0, True, True, False)
            ' Open, Create Support Role, Hide and Delete are enabled only when a row is selected
            ' (ListIndex above -1) and the list has rows, so the handlers below can index the
            ' current row.
            .AddItem("&Open...", 0, True, IIf(iCurItem > -1 And iNumRelations > 0, True, False), False)
            .AddItem("&Create Support Role...", 0, True, IIf(iCurItem > -1 And iNumRelations > 0, True, False), False)

            .AddItem("&Hide", 0, True, IIf(iCurItem > -1 And iNumRelations > 0, True, False), False)

            'retro - 36978 : default the checked status for the hide context menu item
            If (.Item(kHide).Enabled = True) Then
                ' Hide is shown checked when the selected row's hide-column picture equals pHide;
                ' no picture counts as unchecked. This runs only when Hide is enabled, so iCurItem
                ' is a real row.
                .Item(kHide).Checked = If(mclstRelations.CellPicture(iCurItem, kHideColumn, Nothing) IsNot Nothing AndAlso mclstRelations.CellPicture(iCurItem, kHideColumn, Nothing).Equals(pHide), 1, 0)
            End If

            .AddItem("&Delete", 0, True, IIf(iCurItem > -1 And iNumRelations > 0, True, False), False)
            If ctlTemp Is Nothing Then
                ' A returned value that matches none of the constants falls through the Select
                ' with no action.
                iItemReturned = .PopupMenu(2, Nothing)
            Else
                iItemReturned = .PopupMenu(2, ctlTemp)
            End If
            Select Case iItemReturned
                Case kNew
                    gcPlaybook.MMStatusMsg(Epm.Components.Playbook.StatusMsgCalls.QBExecuting, Nothing)
                    ' In add or relationship/appointment modes with no saved person id, the person
                    ' is validated, duplicate-checked and inserted before a relationship is added.
                    ' Example: ngAddPerson with an empty msPersonID becomes ngUpdatePerson after
                    ' InsertPerson succeeds, so later saves take the update path.
                    If (meMode = frmAMPerson.ModificationMode.ngAddPatient Or meMode = frmAMPerson.ModificationMode.ngAddPerson Or meMode = frmAMPerson.ModificationMode.ngUpdateRelationship Or meMode = frmAMPerson.ModificationMode.ngUpdateApptSched) And msPersonID = vbNullString Then
                        If ValidateData(True, False) Then
                            Dim blnDupeCheck As Boolean = False
                            ' When DuplicatePerson returns True the form is reloaded and no
                            ' relationship is added. When it returns False but sets blnDupeCheck
                            ' through ByRef, the action stops without reloading.
                            If DuplicatePerson(blnDupeCheck) Then
                                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                                ReloadPersonMaint()
                                Cursor.Current = System.Windows.Forms.Cursors.Default
                                Exit Select
                            Else
                                If blnDupeCheck Then
                                    Exit Select
                                End If
                                If Not InsertPerson() Then
                                    Exit Select
                                End If
                                If meMode = frmAMPerson.ModificationMode.ngAddPerson Then
                                    meMode = frmAMPerson.ModificationMode.ngUpdatePerson
                                ElseIf meMode = frmAMPerson.ModificationMode.ngAddPatient Then
                                    meMode = frmAMPerson.ModificationMode.ngUpdatePatient
                                End If
                                AddRelationship(iItemReturned, iCurItem)
                            End If
                        End If
                    Else
                        ' Modes that already have a saved person go straight to AddRelationship.
                        AddRelationship(iItemReturned, iCurItem)
                    End If
                Case kOpen
                    UpdateRelationship()
                Case kCreateSupportRole
                    LaunchSupportRole(SupportRoleMode.ngCreateFromRelationship)
                    LoadSupportRoles()
                Case kHide
                    ' HideRelationship toggles the row's hidden state. Only on success is the list
                    ' reloaded and the deleted-column formatting reapplied.
                    If HideRelationship() Then
                        LoadRelationListBox(lstRelations, msPersonID)
                        ApplyRelationColumnDeleted()
                    End If
                Case kDelete
                    ' The name and type text for the log are read from the selected row after the
                    ' delete but before LoadRelationListBox refills the list. Swapping those steps
                    ' would log text from a reloaded row.
                    sRelCode = mclstRelations.TextMatrix(iCurItem, kRelTypeFieldCol, Nothing)
                    If DeletePersonRelationship(msPersonID, mclstRelations.TextMatrix(iCurItem, kRelPersonIdFieldCol, Nothing), sRelCode) Then
                        LogSigEvents("Deleted relationship to " & mclstRelations.TextMatrix(iCurItem, kRelNameFieldCol, Nothing) & " (" & mclstRelations.TextMatrix(iCurItem, kRelTypeCol, Nothing) & ")", msPersonID, Epm.Components.SignificantEvents.EventIDConstants.lRelationshipDeleted)
                        LoadRelationListBox(lstRelations, msPersonID)
                        ApplyRelationColumnDeleted()
                    End If
            End Select
            ' Exit Select jumps to here, so the menu is destroyed on every path, including the
            ' early exits in the New branch.
            .Destroy()
        End With
        oRightClkMenu = Nothing

    End Sub

    ''' <summary>
    ''' Shows the head-of-household context menu and sets, replaces or clears the household head
    ''' held in msHOHID and lblHOHName.
    ''' </summary>
    Private Sub MenuHOH(Optional ByRef ctlTemp As Object = Nothing)
        Const kNew As Short = 1
        Const kSelf As Short = 2
        Const kDelete As Short = 3

        Dim oRightClkMenu As New MITAREXPopupMenuList
        Dim iItemReturned As Short

        With oRightClkMenu

            .AddItem("&New...", 0, True, True, False)

            .AddItem("&Self", 0, True, True, False)
            ' New and Self are always enabled; Delete is enabled only when the HOH label holds
            ' non-blank text.
            .AddItem("&Delete", 0, True, IIf(Trim(lblHOHName.Text) <> vbNullString, True, False), False)
            If ctlTemp Is Nothing Then
                iItemReturned = .PopupMenu(-1, Nothing)
            Else
                iItemReturned = .PopupMenu(-1, ctlTemp)
            End If
            Select Case iItemReturned
                Case kNew
                    AddHOH()
                Case kSelf
                    ' Setting the person as their own head of household needs both first and last
                    ' names filled in.
                    If txtLast.Text = vbNullString Or txtFirst.Text = vbNullString Then
                        gcMisc.ShowMessageBox("You must enter a First And Last name " & "for this new patient before you can set the Head of Household.", MsgBoxStyle.OkOnly, "")
                    Else
                        Dim iResponse As Short
                        ' Age is read with Val on the trimmed text. For example, "17" gives a
                        ' Yes/No prompt defaulting to No, while "18" or an empty box counts as
                        ' Yes. Text that Val reads as 0 is treated as a minor.
                        If Len(txtAge.Text) > 0 Then
                            If Val(Trim(txtAge.Text)) < 18 Then
                                iResponse = gcMisc.ShowMessageBox("You are selecting a minor as a Head of Household. Are you sure?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "")
                            Else
                                iResponse = MsgBoxResult.Yes
                            End If
                        Else
                            iResponse = MsgBoxResult.Yes
                        End If
                        ' An expired person is always refused, whatever the age answer was; the
                        ' branch below runs only when not expired and the answer is Yes.
                        If chkExpired.CheckState = System.Windows.Forms.CheckState.Checked Then
                            iResponse = gcMisc.ShowMessageBox("You cannot select expired patient as a Head of Household.", MsgBoxStyle.Exclamation, "")
                        ElseIf iResponse = MsgBoxResult.Yes Then
                            ' An unsaved person gets the literal "SELF" as msHOHID. A saved person
                            ' uses their own id, enables fraUDS(1) and loads the family info list.
                            If msPersonID = vbNullString Then
                                msHOHID = "SELF"
                                lblHOHName.Text = txtLast.Text & ", " & txtFirst.Text
                            Else
                                msHOHID = msPersonID
                                lblHOHName.Text = txtLast.Text & ", " & txtFirst.Text
                                fraUDS(1).Enabled = True
                                MMLoadFamilyInfoList()
                            End If
                            ' Both flags are set so the save path sees an unsaved change and knows
                            ' the household head changed.
                            mbDirty = True
                            mbHOHDirty = True
                        End If
                    End If
                Case kDelete
                    ' Delete clears the label, the id and the family list, and disables fraUDS(1),
                    ' undoing what Self sets.
                    lblHOHName.Text = vbNullString
                    msHOHID = vbNullString
                    mclstFamilyInfo.Clear()
                    fraUDS(1).Enabled = False
                    mbDirty = True
                    mbHOHDirty = True
            End Select
            .Destroy()
        End With
        oRightClkMenu = Nothing
    End Sub

    ''' <summary>
    ''' Hides the selected patient relationship, or shows it again if it is hidden
    ''' </summary>
    ''' <returns>True if the relationship was hidden or shown again</returns>
    Private Function HideRelationship() As Boolean
        Const kRelPersonIdFieldCol As Short = 0
        Const kHideColumn As Short = 4
        Dim answer As Boolean = False

        With mclstRelations
            ' A row whose hide picture is missing or is not pHide gets hidden through
            ' HidePersonRelationship, passing the patient's default chart guarantor. A row already
            ' showing pHide is un-hidden by calling gcAppHelper.Hide with False and the related
            ' person id, and that path always returns True. .ListIndex must point at a row; the
            ' only caller enables Hide only then.
            If .CellPicture(.ListIndex, kHideColumn, Nothing) Is Nothing OrElse .CellPicture(.ListIndex, kHideColumn, Nothing).Equals(pHide) = False Then
                answer = HidePersonRelationship(mclstRelations, msPersonID, GetDefaultChartGuar())
            Else
                Dim personCode As String = .TextMatrix(.ListIndex, kRelPersonIdFieldCol, Nothing)
                gcAppHelper.Hide("person_relationship", False, msPersonID, personCode)
                answer = True
            End If
        End With

        Return answer
    End Function

    ''' <summary>
    ''' Returns the trimmed guar_id of the patient row for the current practice and msPersonID, or
    ''' an empty string when no row comes back.
    ''' </summary>
    Private Function GetDefaultChartGuar() As String
        Dim sGuarId As String = String.Empty
        Dim lNumRows As Integer
        Dim iNumCols As Short
        Dim iStatus As Short
        Dim masSQLData(,) As String = Nothing

        With mcTrans
            .Init()

            .Trans = "Select"
            .Columns = "guar_id"
            .Table = "patient"

            ' Single quotes in the practice and person ids are doubled before being concatenated
            ' into the where clause.
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_id = '" & Replace(msPersonID, "'", "''") & "'"
        End With

        iStatus = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masSQLData, iNumCols, lNumRows, Nothing))
        If lNumRows > 0 Then
            ' Results are read from a one-based array, so (1, 1) is the first column of the first
            ' row.
            sGuarId = Trim(masSQLData(1, 1))
        End If
        Return sGuarId
    End Function

    ''' <summary>
    ''' Resets the form after a duplicate person is detected: clears the cached field values and
    ''' flags, then rebuilds and reloads the form from the data source.
    ''' </summary>
    Private Sub ReloadPersonMaint()

        txtZip(0).Text = vbNullString
        txtZip(1).Text = vbNullString

        ' msPatientPersonID is kept in insured, relationship and encounter-guarantor modes, and
        ' also whenever mbPrevEMPIDupeProb is set.
        If Not meMode = frmAMPerson.ModificationMode.ngUpdateInsured And Not meMode = frmAMPerson.ModificationMode.ngUpdateRelationship And Not meMode = frmAMPerson.ModificationMode.ngUpdateEncounterGuarantor Then
            If Not mbPrevEMPIDupeProb Then
                msPatientPersonID = vbNullString
            End If
        End If
        msEncounterID = vbNullString
        msLastName = vbNullString
        msFirstName = vbNullString
        msMiddleName = vbNullString
        msBirthDate = vbNullString
        msSSN = vbNullString
        msAddressLine1 = vbNullString
        msAddressLine2 = vbNullString
        msWorkPhone = vbNullString
        msWorkPhoneExt = vbNullString
        msHomePhone = vbNullString
        msCity = vbNullString
        msZip = vbNullString
        msSex = vbNullString
        msState = vbNullString
        msPrimaryCare = vbNullString
        msPrimaryDental = vbNullString
        msImage = vbNullString
        msImageID = vbNullString
        msClientDef1 = vbNullString
        msClientDef2 = vbNullString
        msClientDef3 = vbNullString
        msClientDef4 = vbNullString
        msClientDef5 = vbNullString
        msClientDef6 = vbNullString
        msClientDef7 = vbNullString
        msClientDef8 = vbNullString
        msClientDef9 = vbNullString
        msClientDef10 = vbNullString
        msClientDef11 = vbNullString
        msClientDef12 = vbNullString
        msClientDef13 = vbNullString
        msClientDef14 = vbNullString
        msHOHID = vbNullString
        mbChartExists = False
        mbPrivacyDirty = False
        mbHOHDirty = False
        ' mbLoading stays True through all reload steps and is cleared only after validation, near
        ' the end.
        mbLoading = True
        mbOrigPic = False
        mbCancel = False
        mbPatient = False

        ' Reload order: zip setup, form objects, controls, person data, then formatting.
        InitZip()
        FormUseObjects()
        LoadControls()

        GetPersonData()
        FormatForm()

        ' Validation runs here only for its side effects; its result is ignored.
        Call ValidateData(False, False)
        mbPrevEMPIDupeProb = False
        mbLoading = False
        ' mbDirty and the change flags are cleared last, so values set during the reload don't
        ' leave the form marked as edited.
        mbDirty = False
        mbCboRaceChanged = False
        mbCboUDS5Changed = False
        msMothersMaidenName = vbNullString
    End Sub

    ''' <summary>
    ''' Saves the person when OK is pressed, or redirects to the chart flow or closes depending on
    ''' mode, source application and access.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim asSQLData(,) As String
        Dim iNumCols As Short
        Dim lNumRows As Integer
        Dim iRetVal As Short
        Dim bExists As Boolean

        miStatus = 3011
        ' OK is disabled at the start, and every early exit that leaves the form open re-enables
        ' it.
        cmdOK.Enabled = False

        ' Adding a patient for an already-saved person from Patient Accounting, Scheduling or
        ' Dictation and Reporting first counts patient rows for that person. If any exist, a
        ' message is shown and the form closes without saving.
        If msPersonID <> vbNullString And meMode = frmAMPerson.ModificationMode.ngAddPatient And (geSource = Epm.Components.Misc.SourceApplication.PatientAccounting Or geSource = Epm.Components.Misc.SourceApplication.Scheduling Or geSource = Epm.Components.Misc.SourceApplication.DictationAndReporting) Then
            'Check for an existing chart.
            With mcTrans
                .Init()
                .Trans = "Select"
                .Table = "patient"
                .Columns = "count(*)"
                .Where = "where person_id = '" & Replace(msPersonID, "'", "''") & "'"
                ' The practice filter is added only when a practice id is set; otherwise the count
                ' covers all practices.
                If gcMisc.PracticeID IsNot Nothing Then
                    .Where = .Where & " and practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
                End If
            End With

            iRetVal = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing))
            If CDbl(masSQLData(1, 1)) >= 1 Then
                bExists = True
            End If
            If bExists = True Then
                gcMisc.ShowMessageBox("A chart already exists for '" & msLastName & ", " & msFirstName & "'.", MsgBoxStyle.OkOnly, "")
                mbDirty = False
                Me.Close()
                Exit Sub
            End If
        End If

        ' Patient adds outside Scheduling and outside appointment mode go through cmdChart_Click
        ' and return. In external MPI mode, OK stays disabled during that call and is re-enabled
        ' afterward.
        If meModeAppt <> frmAMPerson.ModificationMode.ngUpdateApptSched AndAlso (meMode = frmAMPerson.ModificationMode.ngAddPatient And geSource <> Epm.Components.Misc.SourceApplication.Scheduling) Then

            If ExternalMPIMode Then
                cmdOK.Enabled = False
            Else
                cmdOK.Enabled = True
            End If
            cmdChart_Click(cmdChart, New EventArgs())
            If ExternalMPIMode Then
                cmdOK.Enabled = True
            End If
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        ElseIf (meMode = frmAMPerson.ModificationMode.ngUpdateApptSched Or meModeAppt = frmAMPerson.ModificationMode.ngUpdateApptSched) AndAlso Not gcSecurity.CheckModuleUpdateAccess(Epm.Components.Security.PermPosModule.Appointments) Then

            mbDirty = False
            miStatus = 3011
            Me.Close()
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        If ValidateData(True, False) = False Then
            cmdOK.Enabled = True
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        If meMode = frmAMPerson.ModificationMode.ngUpdateApptSched Or meModeAppt = frmAMPerson.ModificationMode.ngUpdateApptSched Or meMode = frmAMPerson.ModificationMode.ngAddPatient Or meMode = frmAMPerson.ModificationMode.ngUpdatePatient Then
            ' Phone and SSN formatting run only for appointment and patient modes. A -2 result
            ' stops the save, and a phone failure also marks tab 0 with the required image.
            iRetVal = FormatPhone()
            If iRetVal = -2 Then
                tabPerson.TabPicture(0) = pRequiredImg
                cmdOK.Enabled = True
                Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If
            iRetVal = FormatSSN()

            If iRetVal = -2 Then
                cmdOK.Enabled = True
                Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If
        End If

        If IsContactNumberInvalid(-1) Then
            cmdOK.Enabled = True
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' ValidateEmailAddrs returning True means a problem was found, so the save stops.
        If ValidateEmailAddrs() = True Then
            cmdOK.Enabled = True
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        Dim bCheckDupe As Boolean
        ' Same duplicate handling as the relationship menu: a duplicate reloads the form, and a
        ' set bCheckDupe flag just stops.
        If DuplicatePerson(bCheckDupe) Then
            cmdOK.Enabled = True
            ReloadPersonMaint()
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        Else
            If bCheckDupe Then
                cmdOK.Enabled = True
                Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If
        End If


        ' Guarantor and HOH modes ask for confirmation when the age is under 18, and HOH mode
        ' refuses expired people. All other modes count as Yes.
        Select Case meMode
            Case frmAMPerson.ModificationMode.ngUpdateGuarantor, frmAMPerson.ModificationMode.ngUpdateEncounterGuarantor
                If Len(txtAge.Text) > 0 Then
                    If Val(Trim(txtAge.Text)) < 18 Then
                        iRetVal = gcMisc.ShowMessageBox("You are selecting a minor as a guarantor. Are you sure?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "")
                    Else
                        iRetVal = MsgBoxResult.Yes
                    End If
                Else
                    iRetVal = MsgBoxResult.Yes
                End If
            Case frmAMPerson.ModificationMode.ngUpdateHOH
                If Len(txtAge.Text) > 0 Then
                    If Val(Trim(txtAge.Text)) < 18 Then
                        iRetVal = gcMisc.ShowMessageBox("You are selecting a minor as a Head of Household. Are you sure?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "")
                    Else
                        iRetVal = MsgBoxResult.Yes
                    End If
                Else
                    iRetVal = MsgBoxResult.Yes
                End If
                '20656 Dont allow to make expired person as HOH
                If chkExpired.CheckState = CheckState.Checked Then
                    iRetVal = gcMisc.ShowMessageBox("You cannot select expired patient as a Head of Household.", MsgBoxStyle.Exclamation, "")
                    cmdOK.Enabled = True
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End If
            Case Else
                iRetVal = MsgBoxResult.Yes
        End Select

        ' If the user declines, the form stays open and msPersonID is set back to the guar_id of
        ' the patient msPatientPersonID, when such a row is found.
        If iRetVal <> MsgBoxResult.Yes Then
            cmdOK.Enabled = True

            With mcTrans
                .Init()
                .Trans = "Select"
                .Table = "patient"
                .Columns = "guar_id"
                .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' " & "AND person_id = '" & Replace(msPatientPersonID, "'", "''") & "' "
            End With
            iRetVal = ProcessPersonError(gcODBC.DBLoadArray(mcTrans, asSQLData, iNumCols, lNumRows, Nothing))
            If lNumRows > 0 Then
                msPersonID = asSQLData(1, 1)
            End If
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Saving happens when the form is dirty, or when adding a person in external MPI mode even
        ' if nothing was edited.
        If mbDirty Or (gcEMPI.MPIMode = ExternalMpi.NGCEMPI.ngMPIMode.ngMPIModeExternal And meMode = frmAMPerson.ModificationMode.ngAddPerson) Then
            ' New persons are inserted. Existing ones are updated only if
            ' ApplyRelationsAddressChange returns True, and change tracking runs only after a
            ' successful update.
            If meMode = frmAMPerson.ModificationMode.ngAddPerson Or msPersonID = vbNullString Then
                If Not InsertPerson() Then
                    cmdOK.Enabled = True
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End If
            ElseIf ApplyRelationsAddressChange() Then
                If Not UpdatePerson() Then
                    cmdOK.Enabled = True
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End If
                TrackPHIFields()
                TrackClientDefinedFields()
                TrackPatStatusFields()
            End If

            ' A 3006 status after the save keeps the form open.
            If miStatus = 3006 Then
                cmdOK.Enabled = True
                Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If

            ' Patient modes with no chart, outside appointment mode, get status 3013; all others
            ' get 3011.
            If (meMode = frmAMPerson.ModificationMode.ngAddPatient Or meMode = frmAMPerson.ModificationMode.ngUpdatePatient) And mbChartExists = False And meModeAppt <> frmAMPerson.ModificationMode.ngUpdateApptSched Then
                miStatus = 3013
            Else
                miStatus = 3011
            End If

            ' Each contact-type mode posts kPCContactAdded with the person id and a tag naming the
            ' role. The encounter guarantor mode first makes sure an account exists, then posts
            ' kPCEncounterContactChanged.
            Select Case meMode
                Case frmAMPerson.ModificationMode.ngUpdateContact
                    If Not (gcPlaybook Is Nothing) Then
                        gcPlaybook.MMPostMessage(QBCalls.kPCContactAdded, vbNullString, ((New Object() {msPersonID, "CONTACT"})))
                    End If
                Case frmAMPerson.ModificationMode.ngUpdateHOH
                    If Not (gcPlaybook Is Nothing) Then
                        gcPlaybook.MMPostMessage(QBCalls.kPCContactAdded, vbNullString, ((New Object() {msPersonID, "HOH"})))
                    End If
                Case frmAMPerson.ModificationMode.ngUpdateRelationship, frmAMPerson.ModificationMode.ngUpdateInsured
                    If Not (gcPlaybook Is Nothing) Then
                        gcPlaybook.MMPostMessage(QBCalls.kPCContactAdded, vbNullString, ((New Object() {msPersonID, "RELAT"})))
                    End If
                Case frmAMPerson.ModificationMode.ngUpdateGuarantor
                    If Not (gcPlaybook Is Nothing) Then
                        gcPlaybook.MMPostMessage(QBCalls.kPCContactAdded, vbNullString, ((New Object() {msPersonID, "GUARANTOR"})))
                    End If
                Case frmAMPerson.ModificationMode.ngUpdateEncounterGuarantor
                    If Not AccountExists Then
                        InsertAccount()
                    End If
                    If Not (gcPlaybook Is Nothing) Then
                        gcPlaybook.MMPostMessage(QBCalls.kPCEncounterContactChanged, vbNullString, ((New Object() {msPersonID})))
                    End If
            End Select
        ElseIf meMode = frmAMPerson.ModificationMode.ngUpdatePatient And ExternalMPIMode And miStatus = 3011 And geSource = Epm.Components.Misc.SourceApplication.PatientAccounting Then
            cmdChart_Click(cmdChart, New EventArgs())
            miStatus = 3014
        Else
            miStatus = 3011
        End If
        cmdOK.Enabled = True
        mbDirty = False
        Me.Close()
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Creates an account for msPersonID as a person guarantor by running the ng_add_account
    ''' procedure in a single batch.
    ''' </summary>
    Private Sub InsertAccount()
        ' The array has indexes 0 and 1; only index 1 is filled and passed to DBExecManyTS.
        Dim masTS(1) As Epm.Components.Odbc.MITAREXTransTSType


        masTS(1) = New Epm.Components.Odbc.MITAREXTransTSType

        With masTS(1).Procedure

            .ProcedureName = "ng_add_account"

            ' Statement and invoice printing are set to "Y" and the budget, force-statement and
            ' suppress-dunning flags to "N". Every other field is passed as vbNullString with the
            ' flag value 82 instead of 0.
            .AddParmVar("pi_enterprise_id", gcMisc.EnterpriseID, 0)
            .AddParmVar("pi_practice_id", gcMisc.PracticeID, 0)
            .AddParmVar("pi_site_id", gcMisc.SiteID, 0)
            .AddParmVar("pi_guar_id", msPersonID, 0)
            .AddParmVar("pi_guar_type", "P", 0)
            .AddParmVar("pi_user_id", gcMisc.User, 0)
            .AddParmVar("pi_print_stmt_ind", "Y", 0)
            .AddParmVar("pi_print_invoice_ind", "Y", 0)
            .AddParmVar("pi_last_stmt_date", vbNullString, 82)
            .AddParmVar("pi_last_letter_date", vbNullString, 82)
            .AddParmVar("pi_last_budget_letter_date", vbNullString, 82)
            .AddParmVar("pi_last_invoice_date", vbNullString, 82)
            .AddParmVar("pi_budget_enabled_ind", "N", 0)
            .AddParmVar("pi_budget_date", vbNullString, 82)
            .AddParmVar("pi_budget_due_date", vbNullString, 82)
            .AddParmVar("pi_budget_cycle", vbNullString, 82)
            .AddParmVar("pi_budget_num_payments", vbNullString, 82)
            .AddParmVar("pi_budget_payment_amt", vbNullString, 82)
            .AddParmVar("pi_budget_total", vbNullString, 82)
            .AddParmVar("pi_budget_delinquent_date", vbNullString, 82)
            .AddParmVar("pi_budget_termination_date", vbNullString, 82)
            .AddParmVar("pi_stmt_day_of_month", vbNullString, 82)
            .AddParmVar("pi_budget_day_of_month", vbNullString, 82)
            .AddParmVar("pi_invoice_day_of_month", vbNullString, 82)
            .AddParmVar("pi_status", vbNullString, 82)
            .AddParmVar("pi_next_stmt_date", vbNullString, 82)
            .AddParmVar("pi_next_invoice_date", vbNullString, 82)
            .AddParmVar("pi_force_stmt_ind", "N", 0)
            .AddParmVar("pi_credit_rating", vbNullString, 82)
            .AddParmVar("pi_last_self_pay_date", vbNullString, 82)
            .AddParmVar("pi_suppress_dunning_msg_ind", "N", 0)
            .AddParmVar("pi_last_print_stmt_date", vbNullString, 82)
            .AddParmVar("pio_acct_id", vbNullString, 82)

        End With

        Dim iStatus As Short
        ' The batch result is passed to ProcessPersonError for handling; InsertAccount returns
        ' nothing to its caller.
        iStatus = gcODBC.DBExecManyTS(masTS, False, False)

        Dim lRetVal As PersonErrorCodes
        lRetVal = ProcessPersonError(iStatus)
        masTS = Nothing
    End Sub
End Class
