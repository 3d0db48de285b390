' Handles the person lookup form's user actions. Combo and checkbox changes revalidate or reset
' the search, and one checkbox loads the patient's relationships into the listing. Other actions
' add a row to the inclusion list, clear, find, close, or start a new person or relationship. Most
' handlers share form-level state: mbLoading suppresses reactions while controls are set by code,
' and mcTrans is reset with Init before each query. Database loads write their counts back into
' miNumCols and mlNumRows. The close paths set meSearchStatus before calling Me.Close.
Option Strict Off
Option Explicit On
Imports GalraNo.[Shared].InclusionExclusionList

Partial Friend Class frmPersonLookup
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	Implements System.Windows.Forms.IMessageFilter

    'PS 2426:07 - variables to store the selected patient data


    Private Sub cboSpecialty_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSpecialty.ClickEvent

        ' While mbLoading is set, the combo is being filled by code, so no event is recorded and
        ' no validation runs.
        If mbLoading Then Exit Sub

        ' The click is recorded through the event settings object before the search criteria are
        ' revalidated.
        gcEventsSettings.UseObject(cboSpecialty, GalraNo.Epm.Components.EventSettings.EventAction.ngEAClickCombo, Nothing)
        ValidateSearch()

    End Sub

    Private Sub cboSpecialty_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSpecialty.CloseUp

        ' Closing the dropdown reuses the click path, including its mbLoading guard, so a dropdown
        ' choice is handled like a click.
        cboSpecialty_ClickEvent(cboSpecialty, New System.EventArgs())

    End Sub

    Private Sub cboSpecialty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboSpecialty.KeyDown

        ' Only the Down arrow records the dropped-list action; other keys do nothing here.
        If e.KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventsSettings.UseObject(cboSpecialty, GalraNo.Epm.Components.EventSettings.EventAction.ngActionComboDroppedList, Nothing)
        End If

    End Sub

    Private Sub cboSpecialty_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSpecialty.Leave

        ' Leaving the combo also runs the click path, so a value chosen by keyboard still triggers
        ' validation.
        cboSpecialty_ClickEvent(cboSpecialty, New System.EventArgs())

    End Sub

    Private Sub cboViewBy_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboViewBy.ClickEvent

        'PS 2332 dont clear the search criteria when a new sort order is selected

        ClearViewByControls()
        ' The order matters: old view-by controls are cleared, the search is reinitialised, and
        ' then the controls for the new choice are positioned.
        InitSearch()
        PositionViewByControls()

        msProvider = CStr(Nothing)

    End Sub

    Private Sub chkNonPerson_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNonPerson.CheckStateChanged

        ' With Option Strict Off, CheckState converts to Boolean: Unchecked (0) disables the box,
        ' while Checked and Indeterminate enable it.
        txtIcsSearch.Enabled = chkNonPerson.CheckState

        If Not mbLoading Then
            ' The flag is raised only for the clear and reset, then lowered; during loading the
            ' criteria are left untouched.
            mbICSSearchNonPersonImageSelected = True 'this flag is used on matching criteria signature event
            ClearCriteria()
            SearchReset(False)
            mbICSSearchNonPersonImageSelected = False
        End If

        ' Validation runs even while loading, unlike most other handlers here.
        ValidateSearch()

        ' Only Unchecked takes the first branch; Indeterminate falls into the Else and turns the
        ' non-person search on like Checked.
        If chkNonPerson.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            gcMisc.ICSNonPersonSearch = False
            txtIcsSearch.Text = Nothing
            mbSearchNonPersonImages = False
            txtIcsSearch.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        Else
            gcMisc.ICSNonPersonSearch = True
            mbSearchNonPersonImages = True
            txtIcsSearch.BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
        End If

    End Sub

    Private Sub chkRelations_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRelations.CheckStateChanged

        If mbLoading Then Exit Sub

        ' Checking the box clears the criteria first, while unchecking keeps them and only empties
        ' the listing.
        If chkRelations.CheckState = System.Windows.Forms.CheckState.Checked Then
            'PS 2416:63 
            ClearCriteria()
        End If

        ValidateSearch()

        If chkRelations.CheckState = System.Windows.Forms.CheckState.Checked Then
            GetRelationships()
        Else
            mclstListing.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Runs in two steps. The first query only tests whether any person_relationship row names the
    ''' current patient as the related person, using mlNumRows. When rows exist, a second query
    ''' fills lstListing with those related persons; otherwise the search is reset. With no patient
    ''' person ID, mlNumRows is forced to 0.
    ''' </summary>
    Private Sub GetRelationships()

        Dim saTemp As String(,)
        Dim iReturn As Short

        saTemp = CType(Nothing, String(,))

        If msPatientPersonID = CStr(Nothing) Then
            mlNumRows = 0
        Else

            With mcTrans
                .Init()
                .Trans = "Select"
                .Columns = "person_id"
                .Table = "person_relationship"
                ' Single quotes are doubled so an ID containing an apostrophe stays inside the SQL
                ' literal.
                .Where = "where (related_person_id = '" & Replace(msPatientPersonID, "'", "''") & "')"
            End With

            ' DBLoadArray writes miNumCols and mlNumRows, which the next test reads; the loaded
            ' rows themselves are not used.
            iReturn = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, saTemp, miNumCols, mlNumRows, Nothing))

        End If
        If mlNumRows > 0 Then

            ' Setting the box raises chkRelations_CheckStateChanged, which clears the criteria and
            ' calls this method again unless mbLoading is set.
            If chkRelations.CheckState <> System.Windows.Forms.CheckState.Checked Then
                chkRelations.CheckState = System.Windows.Forms.CheckState.Checked
            End If

            With mcTrans
                .Init()
                .Trans = "Select"

                ' The left outer join keeps persons with no patient row in the current practice;
                ' their patient columns come back empty.
                .Table = " person INNER JOIN person_relationship ON person.person_id = person_relationship.person_id " & _
                                " LEFT OUTER JOIN patient ON person.person_id = patient.person_id AND patient.practice_id  = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "

                ' Each entry, including the literal '' placeholders, holds a column position.
                ' Adding, removing or reordering any entry shifts every later position that
                ' FormatCol and CodeListFile refer to.
                .Columns = "person.person_id" & ", person.practice_id" & ", person.enterprise_id" & ", person.first_name" & ", person.middle_name, person.last_name" & _
                                    ", '', person.nickname, person.mothers_maiden_name, person.address_line_1, person.address_line_2, person.city, person.state, person.zip" & _
                                    ", person.country, " & " sex, date_of_birth, date_of_birth, ssn, home_phone" & ",  '', '', patient.person_id,'', patient.med_rec_nbr"

                ' Excludes rows where the patient relates to itself, so only other persons are
                ' listed.
                .Where = "where person_relationship.person_id <> '" & Replace(Trim(msPatientPersonID), "'", "''") & "' and person_relationship.related_person_id = '" & Replace(Trim(msPatientPersonID), "'", "''") & "' "
                .OrderBy = "order by last_name,first_name,middle_name"

                .FormatCol(4) = 16
                .FormatCol(8) = 63
                .CodeListFile(9) = "ct_sex"
                .FormatCol(10) = 13

                .FormatCol(12) = 7
                .FormatCol(19) = 87

                .FormatCol(13) = 5

                ' The imaging drive preference is read twice; "C" or "D" selects one format for
                ' column 42, and any other value selects the other.
                If gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.acImaging_Drive_313, False) = "C" Or gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.acImaging_Drive_313, False) = "D" Then
                    .FormatCol(42) = 74
                Else
                    .FormatCol(42) = 87
                End If

                ' MaxRecords comes from the user's listing preference and caps the number of rows
                ' loaded.
                .MaxRecords = CInt(gcODBC.GetUserPref(GalraNo.Epm.Components.App.PreferenceKeyID.acListingValues, False))
                .BlankCol = 1

            End With

            ' DBTransMulti fills lstListing directly and updates mlNumRows, which is then shown as
            ' the record count.
            iReturn = gcMisc.Process(gcODBC.DBTransMulti(lstListing, mcTrans, miNumCols, mlNumRows))
            lblNumRecs.Text = CStr(mlNumRows)
            LoadPictures()
            If Not fraSearchResults.Visible Then
                ' The results layout is applied only if it is not already showing.
                SetupFormStyle(1)
            End If
            ' The first row is selected so Open can act on it immediately.
            mclstListing.ListIndex = 0
            mclstListing.Selected(0) = True
            DisableControls()
            If cmdOpen.Visible Then cmdOpen.Enabled = True
        Else

            ' No relationships found: the search state is reset instead.
            SearchReset(False)

        End If

    End Sub

    Private Sub cmdAccept_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAccept.Click

        Dim oInclExcL As New InclExcL

        Try
            ' ListSelection(0) is the first selected row; a negative index exits without changes.
            Dim iListSelection As Short = CShort(lstListing.ListSelection(0))
            If iListSelection < 0 Or iListSelection > lstListing.ListCount Then
                Exit Sub
            End If

            ' Column 1 holds the person ID; an empty ID means the row has nothing to add.
            Dim sPid As String = lstListing.CellText(iListSelection, 1)
            If sPid = CStr(Nothing) Then
                Exit Sub
            End If


            Dim patientName As String = lstListing.CellText(iListSelection, 4)

            ' The user must confirm with OK; Cancel leaves the list and the row unchanged.
            Dim result As MsgBoxResult = MsgBox("Add '" & patientName & "' to your current Inclusion List?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Person Lookup")

            If result = MsgBoxResult.Cancel Then
                Exit Sub
            End If

            ' The person is added under the current enterprise, practice and user.
            oInclExcL.AddPatientToInclList(gcMisc.EnterpriseID, gcMisc.PracticeID, gcMisc.User, sPid)

            'set the ptListing ind to True/in Incl List
            '141-d12
            mclstListing.CellText(iListSelection, 36) = sPid

            ' The button is disabled so the same selection is not added again from here.
            cmdAccept.Enabled = False
            'update the listing to show the bold font.
            mclstListing.SetRowForeColor(iListSelection, System.Drawing.SystemColors.WindowText)

            Dim j As Short
            ' Every column up to miNumCols is bolded. The count comes from the last query that set
            ' miNumCols, which GetEntPatientInd also overwrites.
            For j = 1 To miNumCols

                lstListing.CellFont(iListSelection, j) = Microsoft.VisualBasic.Compatibility.VB6.FontChangeBold(lstListing.CellFont(iListSelection, j), True)

            Next j


        Catch ex As ApplicationException
            ' ApplicationException messages are shown as-is; any other exception goes to the
            ' generic error handler.
            gcMisc.ShowMessageBox(ex.Message, MsgBoxStyle.Critical, "Application Error")
        Catch ex As System.Exception
            gcMisc.MMErrorMsg(Err, TypeName(Me), "cmdAccept_Click")
        Finally
            oInclExcL = Nothing
        End Try

    End Sub

    Private Sub cmdAdvanced_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdvanced.Click

        '6113 PS7 unload the loaded advanced search instance to clear the information
        mfrmAdvancedSearch = Nothing
        ' The advanced search instance is dropped first so GetDocTypeFields starts from a fresh
        ' one.
        GetDocTypeFields()

    End Sub

    Private Sub cmdArrow_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdArrow.ClickEvent

        ' Passed to the menu in waitlist and patient modes to receive a chosen person. In persons
        ' mode it stays empty, so the selection block below does nothing.
        Dim sPersonID As String = String.Empty

        If meSearchMode = SearchMode.ngSearchPersons Then
            MMActiveObjPatientShowMenu(ActiveObjectSource.mmAOPeopleSource, cmdArrow, CStr(Nothing), CStr(Nothing), True, CStr(Nothing))
        ElseIf meSearchMode = SearchMode.ngSearchWaitlist Then
            MMActiveObjPatientShowMenu(ActiveObjectSource.mmAOWaitlistSource, cmdArrow, CStr(Nothing), CStr(Nothing), True, sPersonID)
            ' In waitlist mode msPersonID is assigned even when no person was chosen.
            msPersonID = sPersonID
        Else
            MMActiveObjPatientShowMenu(ActiveObjectSource.mmAOPatientSource, cmdArrow, CStr(Nothing), CStr(Nothing), True, sPersonID)
        End If


        ' When the EHR is the source and it is not ICS, the selection status is left unchanged.
        If geSource = GalraNo.Epm.Components.Misc.SourceApplication.ngSourceEHR AndAlso Not IsSourceApplicationICS Then
            Exit Sub
        End If
        If sPersonID <> CStr(Nothing) Then
            msPersonID = sPersonID
            meSearchStatus = GalraNo.Epm.Components.Misc.LookupSearchStatus.ngPatientSelected
            ' The enterprise chart indicator is looked up only when enterprise charting is on and
            ' the source is not ICS.
            If mbEntChartInd And geSource <> GalraNo.Epm.Components.Misc.SourceApplication.ngSourceICS Then
                msEntPatientInd = GetEntPatientInd(sPersonID)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns the trimmed enterprise_chart_ind for the person in the current enterprise. It
    ''' returns Nothing when the ID is empty, when the query does not find exactly one row, or when
    ''' the value is blank.
    ''' </summary>
    Public Function GetEntPatientInd(ByRef sPersonID As String) As String

        Dim saTemp(0, 0) As String
        Dim iReturn As Short

        GetEntPatientInd = CStr(Nothing)

        If sPersonID = CStr(Nothing) Then
            Exit Function
        End If

        With mcTrans
            .Init()
            .Trans = "Select"
            .Table = "patient_enterprise_chart"
            .Columns = "enterprise_chart_ind"

            .Where = "where person_id = '" & Replace(sPersonID, "'", "''") & "' and enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "'"
        End With

        ' This query shares mcTrans, miNumCols and mlNumRows with the listing queries, so calling
        ' it overwrites the counts they left behind.
        iReturn = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, saTemp, miNumCols, mlNumRows, Nothing))
        If mlNumRows <> 1 Then
            Exit Function
        Else
            ' The loaded array is read at (1, 1), the first column of the single row.
            If Trim(saTemp(1, 1)) = CStr(Nothing) Then
                Exit Function
            Else
                GetEntPatientInd = Trim(saTemp(1, 1))
            End If
        End If

    End Function

    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click

        'Start PS 7-BAN_FP_20

        If gcEMPI.MPIMode = GalraNo.[Shared].ExternalMpi.NGCEMPI.ngMPIMode.ngMPIEnabled Then

            ' In MPI mode, an external MPI search or a Find button showing its MPI caption
            ' triggers a full reset. That branch returns before the default-field focus logic
            ' below runs.
            If meSearchMode = SearchMode.ngSearchExternalMPI _
                Or cmdFind.Text = "EAD &Find" _
                Or cmdFind.Text = "EMPI &Find" Then
                'So that ChartFind window is loaded just like it was before searching
                DisableMPISearchMode()
                ' mbLoading suppresses the change handlers while criteria and results are cleared.
                mbLoading = True
                If mbFastPathSearchInitiated Then
                    cmdFind.Enabled = True
                    mbFastPathSearchInitiated = False
                End If
                ClearCriteria()
                SearchReset(False)
                PositionViewByControls()
                mbLoading = False

                If geSource = GalraNo.Epm.Components.Misc.SourceApplication.ngSourceICS Then
                    msDocTypeList = CStr(Nothing)
                End If
                If Me.Visible Then txtLast.Focus()
                ' Passing 0 releases any window update lock; DoEvents then lets the form repaint.
                LockWindowUpdate(0)
                System.Windows.Forms.Application.DoEvents()
                Exit Sub
            End If

            'PS:6140 If user clicks clear for Search by Guarantor    
            'added below if condition to handle add person as guarantor sce case 8678
            If meSearchMode = SearchMode.ngSearchGuarantor Then
                ' For guarantor searches the chosen person is dropped, and then the normal clear
                ' continues.
                msPersonID = CStr(Nothing)
            End If
        End If

        'End PS 7

        If mbFastPathSearchInitiated Then
            cmdFind.Enabled = True
            mbFastPathSearchInitiated = False
        End If
        ' The same guarded clear sequence as the MPI branch, used outside that branch.
        mbLoading = True


        ClearCriteria()
        SearchReset(False)
        PositionViewByControls()

        mbLoading = False

        If geSource = GalraNo.Epm.Components.Misc.SourceApplication.ngSourceICS Then
            msDocTypeList = CStr(Nothing)
        End If

        If Me.Visible Then txtLast.Focus()

        ' Focus moves to the field for the user's default search preference if that field is
        ' enabled. An unmatched code keeps focus on txtLast.
        Select Case gcODBC.GetUserPref(GalraNo.Epm.Components.App.PreferenceKeyID.acDefaultSearchbyVal, False)
            Case "BD"
                If txtBirthDate.Enabled Then txtBirthDate.Focus()
            Case "EN"
                If txtEncounterNbr.Enabled Then txtEncounterNbr.Focus()
            Case "HP"
                If txtHomePhone.Enabled Then txtHomePhone.Focus()
            Case "LN"
                If txtLast.Enabled Then txtLast.Focus()
            Case "MRN"
                If txtMedRec.Enabled Then txtMedRec.Focus()
            Case "PN"
                If txtPolicyNbr.Enabled Then txtPolicyNbr.Focus()
            Case "SSN"
                If txtSSN.Enabled Then txtSSN.Focus()
        End Select

    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

        ' The cancelled status is set before closing.
        meSearchStatus = GalraNo.Epm.Components.Misc.LookupSearchStatus.ngLookupStatusCancelled

        Me.Close()

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' In silent custom-chart mode an empty list counts as cancelled; every other case counts
        ' as OK.
        If gbCustomChartSilentMode And mclstListing.ListCount <= 0 Then
            meSearchStatus = GalraNo.Epm.Components.Misc.LookupSearchStatus.ngLookupStatusCancelled
        Else
            meSearchStatus = GalraNo.Epm.Components.Misc.LookupSearchStatus.ngOKPressed
        End If

        ' SelectItem runs only with at least one row and outside silent mode.
        If mclstListing.ListCount >= 1 And Not gbCustomChartSilentMode Then
            SelectItem()
        End If

        Me.Close()

    End Sub

    Private Sub cmdFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFind.Click

        ' If FilterCheck fails, the minimum-criteria message appears only when the secure SSN, DOB
        ' and document number fields are also empty.
        If FilterCheck() Then


            ' For patient searches with a rep role, Site ID alone is refused: it needs an
            ' encounter number too.
            If meSearchMode = SearchMode.ngSearchPatients And gcMisc.RepRole <> CStr(Nothing) And (txtEncounterNbr.Text = CStr(Nothing) And txtSiteID.Text <> CStr(Nothing)) Then
                gcMisc.ShowMessageBox("Site ID must be used in conjunction with Encounter Number.", MsgBoxStyle.Exclamation, Me.Text)
            Else

                ' Typing any of MRN, home phone, encounter number or SSN switches to fast path
                ' mode once before the search.
                If mbFastPathSearchInitiated = False And (txtMedRec.Text <> CStr(Nothing) Or txtHomePhone.Text <> CStr(Nothing) Or txtEncounterNbr.Text <> CStr(Nothing) Or txtSSN.Text <> CStr(Nothing)) Then
                    SetupFastPathMode()
                End If

                FindItems()

                ' The criteria signature event fires after the search has run.
                MMSearchCriteriaSigEvent()
            End If

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ElseIf txtL4DSSN.Text = CStr(Nothing) And txtDOBSecure.RawData = CStr(Nothing) And txtDocNbr.Text = CStr(Nothing) Then
            gcMisc.ShowMessageBox("A minimum of one search criteria value must be specified before conducting a search.", MsgBoxStyle.Information, Me.Text)
        End If

        ' For the charting product after an advanced search, the row selection is cleared and
        ' focus moves to Open.
        If gcSecurity.ProductID = GalraNo.[Shared].Licensing.License.Product.ngCharting And mbAdvancedDirty Then
            lstListing.ListIndex = -1
            cmdOpen.Focus()
        End If

    End Sub

    Private Sub cmdMenu_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMenu.ClickEvent

        ShowPopupMenu(cmdMenu)

    End Sub

    Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click

        ' And binds tighter than Or. The relationship path is taken in relationship mode, or in
        ' external MPI mode when the previous mode was relationship.
        If meSearchMode = SearchMode.ngSearchRelationship Or meSearchMode = SearchMode.ngSearchExternalMPI And mePrevSearchMode = SearchMode.ngSearchRelationship Then
            'PS7 Intended to pick up the Demographic Lookup window if it is already launched:
            If Not FormLoaded("frmAMPerson") Then
                ' Without a loaded frmAMPerson, a new person is created instead of a relationship.
                NewPerson()
            Else
                NewRelationship()
            End If
        Else
            NewPerson()
        End If


    End Sub

    ''' <summary>
    ''' Opens frmAMPerson in relationship mode, seeded with the patient ID and the typed criteria.
    ''' After Go returns, it keeps the form's status, then closes both forms and disposes the person
    ''' form.
    ''' </summary>
    Private Sub NewRelationship()

        Dim objAMPerson As frmAMPerson

        objAMPerson = New frmAMPerson

        ' The status is set before the person form opens.
        meSearchStatus = GalraNo.Epm.Components.Misc.LookupSearchStatus.ngOpenPatientPressed

        With objAMPerson
            .Mode = frmAMPerson.ModificationMode.ngUpdateRelationship
            'pass the Patient person ID to which a relationship is to be added to the form
            .PatientPersonID = msPatientPersonID
            'pass the search criteria to the form
            .LastName = txtLast.Text
            .FirstName = txtFirst.Text
            .MiddleName = txtMiddle.Text
            .BirthDate = txtBirthDate.Text
            ' Sex is passed only when an item is selected; ListIndex -1 means none.
            If cboSex.ListIndex <> -1 Then
                .Sex = CStr(gcMisc.MMGetCurrentComboValue(cboSex, 1, cboSex.ListIndex))
            End If
            .PersonLookupInstance = Me
            ' EMPI mode is passed on only when the search came from relationship mode.
            If meSearchMode = SearchMode.ngSearchExternalMPI And mePrevSearchMode = SearchMode.ngSearchRelationship Then
                'Pass the MPIMode variable flag to DemoBase form to enter into EMPI mode
                .ExternalMPIMode = True
            End If
            'MM-5115 : Selecting a patient from Enterprise Chart
            .DefEntChartInd = msDefEntChartInd
            .EnterpriseChart = mbEntChartInd

            .Go()
            ' The status is read before the form is closed and disposed.
            miPersonStatus = .Status
        End With

        objAMPerson.Close()
        Me.Close()
        objAMPerson.Dispose()

    End Sub

End Class
