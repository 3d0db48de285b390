' Drives the person lookup form's closing and right-click actions. OpenChart closes the form and
' gives focus back to the first open form, posting a lookup message through gcPlaybook when a
' patient was added or modified. ShowPopupMenu enables and shows popup items based on the selected
' row, the search mode, the source application, security checks and an enrollment query, then
' dispatches the chosen item ID to handlers here or to mobjNextMDServices. The query helpers all
' reuse the shared mcTrans, mlNumRows and miNumCols, so each must Init mcTrans first and read
' mlNumRows straight after loading. Results come back in a 1-based array indexed column first, row
' second.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.UI

Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Shared.ExternalMpi
Imports GalraNo.Epm.Components.SystemForms

Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Shared.Insurance.Interfaces
Imports GalraNo.Epm.Components.Insurance

Imports GalraNo.Epm.Components.ListBox

Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.NextMD

Partial Friend Class frmPersonLookup
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
    ' The patient portal menu items by the IDs that frmPersonLookup.14 gives them.
    Private Enum NextMDMenuItems
        ''' <summary>
        ''' The popup returns these values for the portal items. They lie far above the plain item
        ''' numbers 1 to 16, so the Select Case in ShowPopupMenu tells them apart from ordinary
        ''' items.
        ''' </summary>
        Enroll = 275
        Lock = 300
        Unlock = 325
        SendMessage = 350
        ExportTemplate = 375
        ImportTemplate = 400
        RevokeTemplate = 425
    End Enum

    ''' <summary>
    ''' Handles opening of the selected chart. Is it a patient, new? Close the form and open selected chart.
    ''' </summary>
    ''' <remarks>
    ''' Object: Callbacks
    ''' Function: OpenChart
    ''' Input: None
    ''' Output: None
    ''' </remarks>
    Private Sub OpenChart()

        ' On the popup path the encounter number is resolved before the form closes, so msEncID is
        ' ready for the lookup message below.
        If geSource = SourceApplication.eSAPopup Then

            If txtEncounterNbr.Text <> Nothing Then
                msEncID = GetEncID(CInt(txtEncounterNbr.Text))
            End If
            Left = -9999
            Close()
            ' Form 0 in the open-forms list is activated and brought forward to take back focus
            ' once the lookup is gone.
            Application.OpenForms.Item(0).Activate()
            Application.OpenForms.Item(0).BringToFront()
            'Actions to take if a patient is being added or modified.
            If mbAddModifyPatient Then
                'Tell it to lookup the person.
                If msEncID = Nothing Then
                    ' The message carries only the person ID when no encounter was resolved, and
                    ' carries msEncID as well otherwise.
                    If gcPlaybook IsNot Nothing Then
                        gcPlaybook.MMPostMessage(QBCalls.eDoLookupPerson, Nothing, msPersonID)
                    End If
                Else
                    If gcPlaybook IsNot Nothing Then
                        gcPlaybook.MMPostMessage(QBCalls.eDoLookupPerson, Nothing, msPersonID, msEncID)
                    End If
                End If

            End If

            ' Only the popup path sets this status; the other source paths leave miPersonStatus
            ' unchanged.
            miPersonStatus = 3014


        Else

            ' EMR and security sources close in place. Every other non-popup source is moved
            ' off-screen first.
            If geSource = SourceApplication.eSAEMR Or geSource = SourceApplication.eSASecurity Then
                'Close the lookup anyways
                Me.Close()
            Else
                Me.Left = -9999
                Me.Close()
            End If
            ' The count check avoids indexing an empty OpenForms collection when the lookup was
            ' the last open form.
            If Application.OpenForms.Count > 0 Then
                Application.OpenForms(0).Activate()
                Application.OpenForms(0).BringToFront()
            End If
        End If

    End Sub

	''' <summary>
	''' Reads enterprise_id and practice_name for one practice into the two ByRef arguments, in that
	''' order. When no row matches, both keep whatever the caller passed in. Single quotes are
	''' doubled so the ID stays inside its SQL string literal.
	''' </summary>
	Private Sub GetPracticeChangeInfo(ByVal sPracticeID As String, ByRef sEnterpriseID As String, ByRef sPracName As String)
		
		Dim asQuery(,) As String
		Dim iRetVal As Short
		
		With mcTrans
			.Init()
			.Trans = "Select"
			.Columns = "enterprise_id, practice_name"
			.Table = "practice"
			.Where = "where practice_id = '" & Replace(sPracticeID, "'", "''") & "' "
		End With
		iRetVal = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asQuery, miNumCols, mlNumRows))
		If mlNumRows > 0 Then
			' Column 1 is enterprise_id and column 2 is practice_name, following the order given
			' to Columns. Row 1 is the first result.
			sEnterpriseID = Trim(asQuery(1, 1))
			sPracName = Trim(asQuery(2, 1))
		End If
	End Sub

    ''' <summary>
    ''' Returns the encounter ID associated with the number passed.
    ''' </summary>
    ''' <param name="lEncNbr">The number associated with the encounter ID.</param>
    ''' <returns>An encounter ID string.</returns>
    ''' <remarks>
    ''' Object: Callbacks
    ''' Function: GetEncID
    ''' Input: ByRef lEncNbr as Integer
    ''' Output: A String
    ''' </remarks>
    Private Function GetEncID(ByRef lEncNbr As Integer) As String

        Dim asQuery(,) As String        'Array used for the query.
        Dim iRetVal As Short            'A return value.

        ' Numbers of zero or less skip the query. mlNumRows is then reset because it is shared and
        ' may still hold an earlier query's count, which would make the code below read asQuery
        ' even though it was never loaded.
        If lEncNbr > 0 Then

            'Create and execute the query.
            With mcTrans
                .Init()
                .Trans = "Select"
                .Columns = "enc_id"
                .Table = "patient_encounter"
                ' Encounter numbers are matched only within the current practice. For example, 42
                ' produces "… and enc_nbr = 42" next to the quoted gcMisc.PracticeID.
                .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and enc_nbr = " & CStr(lEncNbr)
            End With
            iRetVal = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asQuery, miNumCols, mlNumRows))
        Else
            'Ensure the value isn't set to high.
            mlNumRows = 0
        End If


        'If there are no rows, return Nothing.  Otherwise set the return value to the data retrieved.
        If mlNumRows = 0 Then
            GetEncID = Nothing
        Else
            ' If several rows match, only the first row's enc_id is returned.
            GetEncID = Trim(asQuery(1, 1))
        End If

    End Function

    ''' <summary>
    ''' Handles the showing of the popup menu.
    ''' </summary>
    ''' <param name="objMenu">A menu marked as optional that defaults to nothing.</param>
    ''' <remarks>
    ''' Object: Callbacks
    ''' Funtion: ShowPopupMenu
    ''' Input: ByRef objMenu As Object
    ''' Output: None 
    ''' </remarks>
    Private Sub ShowPopupMenu(Optional ByRef objMenu As Object = Nothing)
        Dim bValidListEntry, bEnrolled As Boolean
        Dim iRetval, i As Short
        Dim sPracID, sVerifyPerson, sPracName, sPOSID As String
        sPracName = Nothing
        sPOSID = Nothing
        bEnrolled = False
        Dim asPracs(,) As String


        ' When a share type is set, some selections skip the menu entirely. For "I" or "B", column
        ' 36 of the selected row must be non-empty. For "E", a 36-character value in column 36
        ' suppresses the menu. The cmdClean exit only resets the cursor.
        If msPatientShareType <> Nothing Then
            sVerifyPerson = mclstListing.TextMatrix(lstListing.ListSelection(0), 36)
            If msPatientShareType = "I" Or msPatientShareType = "B" Then
                If sVerifyPerson = Nothing Then
                    GoTo cmdClean
                End If
            ElseIf msPatientShareType = "E" Then
                If Len(sVerifyPerson) = 36 Then
                    GoTo cmdClean
                End If
            End If
        End If

        'Make sure that there is a list to perform the popup on.
        With mclstListing
            bValidListEntry = .ListCount > 0
            If .ListCount <= 0 Then
                GoTo cmdClean
            End If

            'Return the index of where the list was clicked.
            i = GetParentIndex()

            'Get the person id.  Strip leading and trailing spaces.
            sVerifyPerson = Trim(.TextMatrix(i, 1))
            'get the practice id if there are practice list under the person in case user selected one of them
            If .ItemExpand(i) AndAlso .ItemLevel(mclstListing.ListIndex) > 0 Then
                ' sPracID is set only when the parent row is expanded and the current row is a
                ' child (level above 0). It is the practice_id that GetPracticeList stored in
                ' ItemData; otherwise it stays Nothing, which keeps item 7 disabled.
                sPracID = Trim(.ItemData(.ListIndex))
            End If
        End With

        ' Cleared so a count left by an earlier query cannot mark the person as enrolled when the
        ' enrollment query below does not run.
        mlNumRows = 0
        'Check if Person Enrolled
        If sVerifyPerson.Length > 0 Then

            With mcTrans
                .Init()
                .Trans = "Select"
                .Columns = " null "
                .Table = "ngweb_enrollments nge, brilelix_practices np"
                ' Enrollment means a row with enrollment_status 3 for this person whose portal
                ' practice maps to the current practice. Only the row count matters, so the
                ' selected column is just null.
                .Where = "where  person_id = '" & Replace(sVerifyPerson, "'", "''") & "' and enrollment_status = 3 " & _
                    " AND nge.nx_practice_id = np.nx_practice_id AND np.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
            End With
            iRetval = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asPracs, miNumCols, mlNumRows))
        End If
        If mlNumRows > 0 Then
            bEnrolled = True
        End If

        'Pop up menu with selections: Add New, Modify Patients, Find Patients, Learn about the Real Time MPC,
        'and Learn about Real Time EDI.
        With mnuPopup
            ' Item 1 mirrors the New button. Search-only mode hides the add action and disables
            ' modify.
            .Item(1).Enabled = cmdNew.Enabled
            .Item(1).Visible = cmdNew.Visible And mbSearchOnly = False
            .Item(2).Enabled = bValidListEntry And mbSearchOnly = False

            If geSource = SourceApplication.eSASuperbill Then
                .Item(3).Enabled = True
                .Item(3).Visible = True
            Else
                ' Outside the superbill source, item 3 appears only for rows showing the folder or
                ' enterprise chart picture while searching patients.
                .Item(3).Visible = ((mclstListing.CellPicture(i, 0) IsNot Nothing AndAlso mclstListing.CellPicture(i, 0) _
                    .Equals(pFolder)) Or mclstListing.CellPicture(i, 0).Equals(pEntChart)) _
                    And (meSearchMode = SearchMode.ngSearchPatients)
            End If
            ' Items 4 to 13 and the online-forms submenu are configured only for sources other
            ' than security, active stations and superbill. For those three sources they keep
            ' their previous state.
            If geSource <> SourceApplication.eSASecurity And geSource <> SourceApplication.eSAActiveStations And geSource <> SourceApplication.eSASuperbill Then
                .Item(5).Enabled = cmdSelf.Enabled
                .Item(5).Visible = cmdSelf.Visible And mbSearchOnly = False
                .Item(4).Visible = cmdSelf.Visible And mbSearchOnly = False

                .Item(7).Visible = (geSource = SourceApplication.eSAPopup)
                If .Item(7).Visible Then
                    ' Item 7 (change practice) needs a practice child row whose practice differs
                    ' from the current one. For example, an sPracID equal to gcMisc.PracticeID
                    ' leaves it disabled.
                    .Item(7).Enabled = Len(sPracID) > 0 And sPracID <> gcMisc.PracticeID
                End If

                .Item(11).Visible = geSource = SourceApplication.eSAPopup
                If .Item(11).Visible Then
                    .Item(11).Enabled = ((mclstListing.CellPicture(i, 0).Equals(pFolder)) Or _
                    (mclstListing.CellPicture(i, 0).Equals(pEntChart)))
                End If
                'clear room
                If Not gcSecurity.CheckOperation(PermPosOperation.PatientLookUpClearRoom) Then
                    ' The permission check comes after the picture test, so a user without
                    ' PatientLookUpClearRoom always sees item 11 disabled.
                    .Item(11).Enabled = False
                End If

                ' Expand/collapse is allowed only on top-level rows, and not while the Find button
                ' is labelled for the EMPI or EAD search.
                .Item(12).Enabled = (mclstListing.ItemLevel(i) <= 0) And (Not mbSearchOnly) And cmdFind.Text <> "EMPI &Find" And cmdFind.Text <> "EAD &Find"

                .Item(8).Enabled = Not mbSearchOnly
                .Item(9).Enabled = Not mbSearchOnly
                .Item(10).Enabled = Not mbSearchOnly


                If mbNextMDEnabled Then
                    .Item(13).Enabled = True
                    .Item(13).Visible = True

                    ' Sub-items 2 and 3 of mnuEnrollment and mnuPatientPortal are enabled only for
                    ' enrolled persons. Item 1 of mnuEnrollment is forced visible and enabled when
                    ' enrolled, and otherwise left as it was.
                    If bEnrolled Then

                        With mnuEnrollment
                            .Item(1).Visible = True
                            .Item(1).Enabled = True
                            .Item(2).Enabled = True
                            .Item(3).Enabled = True
                        End With

                        With mnuPatientPortal
                            .Item(2).Enabled = True
                            .Item(3).Enabled = True
                        End With
                    Else
                        With mnuEnrollment
                            .Item(2).Enabled = False
                            .Item(3).Enabled = False
                        End With

                        With mnuPatientPortal
                            .Item(2).Enabled = False
                            .Item(3).Enabled = False
                        End With

                    End If

                Else
                    .Item(13).Enabled = False
                    .Item(13).Visible = False

                End If

                With gcSecurity
                    mnuOnlineForms.Item(1).Enabled = .CheckOperation(PermPosOperation.ViewOnlineFormMessages)
                    mnuOnlineForms.Item(2).Enabled = .CheckOperation(PermPosOperation.ViewPatientOnlineFormMessages)
                    mnuOnlineForms.Item(3).Enabled = .CheckOperation(PermPosOperation.ViewPatientOnlineFormAnalysis)
                End With
            End If
        End With

        'Refresh the menu.
        mnuPopup.Refresh()

        'Due to a programming change version 3, cmdListing buttons are no longer used, the popup command handle everything.
        If (mclstListing.CellPicture(i, 0).Equals(pFolder) Or mclstListing.CellPicture(i, 0).Equals(pEntChart)) And meSearchMode = SearchMode.ngSearchPatients Then
            If objMenu Is Nothing Then
                iRetval = mnuPopup.PopupMenu(3)
            Else
                iRetval = mnuPopup.PopupMenu(3, objMenu)
            End If
        Else
            If objMenu Is Nothing Then
                iRetval = mnuPopup.PopupMenu(2)
            Else
                iRetval = mnuPopup.PopupMenu(2, objMenu)
            End If
        End If

        'What was selected?
        If iRetval < 1 Then
            GoTo cmdClean
        End If


        'Perform the appropriate action.
        Select Case iRetval
            Case 1
                Call cmdNew_Click(cmdNew, New System.EventArgs())
            Case 2
                ' For an external-MPI row (external search mode or column 38 set), the open flag
                ' is set only if the person already has a chart here. For a local chart row, it is
                ' set unless the source is security. The flag is cleared right after SelectItem,
                ' so it applies to this one selection only.
                If meSearchMode = SearchMode.ngSearchExternalMPI Or mclstListing.TextMatrix(i, 38) <> Nothing Then
                    If ExternalPersonHasChart() Then
                        mbOpenPatientFromPatientLookup = True
                    End If
                ElseIf (mclstListing.CellPicture(i, 0).Equals(pFolder) Or mclstListing.CellPicture(i, 0).Equals(pEntChart)) And meSearchMode = SearchMode.ngSearchPatients Then
                    meSearchMode = SearchMode.ngSearchPatients
                    If geSource <> SourceApplication.eSASecurity Then
                        mbOpenPatientFromPatientLookup = True
                    End If
                End If

                'Added Enterprise ID and Practice ID to SelectItem for multiple patients from different practices in a single enterprise screen
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                ' Refreshing after each cursor change makes the wait cursor show while SelectItem
                ' runs.
                Me.Refresh()
                SelectItem()
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Me.Refresh()

                mbOpenPatientFromPatientLookup = False
            Case 3
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Me.Refresh()
                Call SelectItem()
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

                Me.Refresh()

            Case 5
                Call cmdSelf_Click(cmdSelf, New System.EventArgs())
            Case 6
                'Do not use..
            Case 7
                ' The form moves off-screen, the practice details are read into sPracName and
                ' sPOSID in the order of GetPracticeChangeInfo's ByRef parameters, and the
                ' change-practice message is posted with the selected person before the form
                ' closes.
                Me.Location = New Point(-5000, -5000)

                GetPracticeChangeInfo((sPracID), sPracName, sPOSID)

                gcPlaybook.MMPostMessage(QBCalls.eDoChangePractice, Nothing, _
                  sPracID, sPracName, sPOSID, sVerifyPerson, True)

                Me.Close()
            Case 8
                ' Items 8, 9 and 10 open the eligibility/referral component for the row's person
                ' ID (column 1) in modes E, N and H respectively.
                CallMCEligRef(Nothing, mclstListing.TextMatrix(i, 1), "E", Nothing, Nothing, Nothing)
            Case 9
                CallMCEligRef(Nothing, mclstListing.TextMatrix(i, 1), "N", Nothing, Nothing, Nothing)
            Case 10
                CallMCEligRef(Nothing, mclstListing.TextMatrix(i, 1), "H", Nothing, Nothing, Nothing)

            Case 11
                ' The form is hidden first, the clear-room request is posted with columns 1 and 4
                ' of the row, and the form then closes.
                Call Me.Hide()
                'Make the database write calls be passed to Playbook so they happen real quickly and don't give the impression of crashing the app.
                gcPlaybook.MMPostMessage(QBCalls.eDoClearRoom, Nothing, mclstListing.TextMatrix(i, 1), mclstListing.TextMatrix(i, 4))
                Call Me.Close()
            Case 12 'expand or collapse

                ' If children already exist, they are just shown; with none, GetPracticeList loads
                ' practices under the ListIndex row. The list then scrolls when the last child
                ' falls below the shown rows. For example, with i=10, 3 children, TopIndex 0 and
                ' ItemsShown 12, 14 > 12, so row 13 is made visible.
                If mclstListing.ItemExpand(i) Then
                    mclstListing.ItemExpand(i) = False
                Else

                    If mclstListing.DependentCount(i, 1) > 0 Then
                        mclstListing.ItemExpand(i) = True
                    Else
                        Call GetPracticeList()
                    End If
                    Dim iDependCount As Integer = mclstListing.DependentCount(i, 1)
                    If i + iDependCount + 1 > mclstListing.TopIndex + mclstListing.ItemsShown Then
                        mclstListing.MakeRowVisible(i + iDependCount)
                    End If
                    mclstListing.ListIndex = i
                End If
            Case 13
                ' Item 13 and the portal Enroll item both act on the person ID from column 1 of
                ' the parent row.
                mobjNextMDServices.Enroll(sVerifyPerson)
            Case 15 'check all
                mclstListing.CheckAll(True)
            Case 16 'uncheck all
                mclstListing.CheckAll(False)
            Case NextMDMenuItems.Enroll
                mobjNextMDServices.Enroll(sVerifyPerson)
            Case NextMDMenuItems.Lock
                mobjNextMDServices.LockAccount(sVerifyPerson)
            Case NextMDMenuItems.Unlock
                mobjNextMDServices.UnlockAccount(sVerifyPerson)
            Case NextMDMenuItems.ExportTemplate
                mobjNextMDServices.ExportTemplate(sVerifyPerson)
            Case NextMDMenuItems.ImportTemplate
                'IsEnrolled is in ImportTemplate will not import if not enrolled..
                mobjNextMDServices.SetSession(gcMisc.User, gcMisc.EnterpriseID, _
                    gcMisc.PracticeID, gcMisc.LastProvider, gcMisc.LocationID)
                mobjNextMDServices.IsEnrolled(sVerifyPerson)
                mobjNextMDServices.ImportTemplate()

            Case NextMDMenuItems.RevokeTemplate
                mobjNextMDServices.RevokeTemplate(sVerifyPerson)
            Case NextMDMenuItems.SendMessage
                mobjNextMDServices.SendMessageWithCurrentPatient()
        End Select

' Every exit path, including the early GoTo jumps, ends here to restore the default cursor.
cmdClean:
        'Clean Up
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Maps the selected row's external ID (column 38) to a local person ID through gcEMPI. It then
    ''' counts patient rows for that person in the current practice and enterprise, returning True
    ''' only when the count is above 0. With no mapped person it exits at once, returning False.
    ''' </summary>
    Public Function ExternalPersonHasChart() As Boolean
        Dim asQuery(,) As String        'Array used for the query.
        Dim iRetVal As Short            'A return value.
        Dim bHasChart As Boolean = False
        Dim sPersonID As String = gcEMPI.GetPersonIDFromEEID((Me.mclstListing.TextMatrix(Me.lstListing.ListSelection(0), 38)))
        If sPersonID = Nothing Then Exit Function
        With mcTrans
            .Init()
            .Trans = "Select "
            .Columns = "count(pt.person_id) "
            .Table = " patient pt inner join person p on pt.person_id = p.person_id inner join practice pr on pt.practice_id = pr.practice_id inner join enterprise e on e.enterprise_id = pt.enterprise_id"
            .Where = "where pt.person_id = '" & Replace(Trim(sPersonID), "'", "''") & "' AND pt.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and pt.enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "'"
        End With

        iRetVal = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asQuery, miNumCols, mlNumRows))
        ' A count query returns one row, so asQuery(1,1) decides the result. Val turns text such
        ' as "2" into 2.
        If mlNumRows > 0 AndAlso Val(Trim(asQuery(1, 1))) > 0 Then
            bHasChart = True
        End If
        Return bHasChart
    End Function

    ''' <summary>
    ''' Builds a fresh MITAREXEligRef on every call, passes the shared globals through InitPass,
    ''' copies the IDs and maps the mode letter to a search type, then runs Go. A letter other than
    ''' E, N or H leaves Mode at the component's own value. Any error is reported through MMErrorMsg
    ''' and falls through to cleanup.
    ''' </summary>
    Public Sub CallMCEligRef(ByRef sPayerID As String, ByRef sPersonID As String, ByRef sMode As String, ByRef sRelationPersonID As String, ByRef sPriorTransID As String, ByRef sPersonPayerID As String)
        On Error GoTo Error_Renamed
        Dim gcEligRef As New MITAREXEligRef(gcMisc, gcODBC, Nothing, gcPlaybook, gcEventsSettings, gcSecurity, gcSigEvents, gcLicense)
        InitPass(gcEligRef)
        With gcEligRef
            .PayerID = sPayerID
            .RelationPersonID = sRelationPersonID
            .NetworkPayerID = sPersonPayerID
            .PersonID = sPersonID
            .PriorTransID = sPriorTransID
            Select Case sMode
                Case "E"
                    .Mode = EligRefSearchType.ER_SearchEligibility
                Case "N"
                    .Mode = EligRefSearchType.ER_SearchGalraNo
                Case "H"
                    .Mode = EligRefSearchType.ER_SearchPayerList
            End Select
            .Go()
        End With
cmdClean:
        gcEligRef = Nothing
        Exit Sub
Error_Renamed:
        gcMisc.MMErrorMsg(Err, "modEligRef", "CallMCEligRef")
        GoTo cmdClean
    End Sub

    ''' <summary>
    ''' Adds one child row per practice where the person at ListIndex is a patient, skipping
    ''' practices flagged with a private patient list. Each row is labelled enterprise - practice -
    ''' latest encounter time, with practice_id stored in ItemData for popup item 7.
    ''' </summary>
    Private Sub GetPracticeList()

        Dim asQuery(,) As String
        Dim iRetval, i As Short
        Dim sPersonID As String = Me.mclstListing.TextMatrix(Me.mclstListing.ListIndex, 1)
        Dim l As Integer

        With mcTrans
            .Init()
            .Trans = "Select"
            .Columns = "e.enterprise_name, p.practice_name, p.practice_id, penc.billable_timestamp,penc.billable_timestamp_tz "
            .Table = " practice p INNER JOIN patient pt ON p.practice_id = pt.practice_id" & _
            " INNER JOIN enterprise e ON pt.enterprise_id = e.enterprise_id" & _
            " INNER JOIN practice_misc prm ON prm.practice_id = p.practice_id"

            .Table = .Table & " LEFT OUTER JOIN patient_encounter penc on penc.person_id = pt.person_id AND penc.practice_id = pt.practice_id "

            ' The outer join keeps practices that have no encounter. The subquery limits the
            ' joined encounter to the latest billable_timestamp among encounters matching the
            ' source: clinical for EMR, optical for active stations, billable otherwise.
            .Table = .Table & " AND penc.billable_timestamp = (select max(billable_timestamp) from patient_encounter where patient_encounter.person_id = penc.person_id AND penc.practice_id = patient_encounter.practice_id "
            Select Case geSource
                Case SourceApplication.eSAEMR
                    .Table = .Table & " AND clinical_ind = 'Y' ) "
                Case SourceApplication.eSAActiveStations
                    .Table = .Table & " AND optical_ind = 'Y' ) "
                Case Else
                    .Table = .Table & " AND billable_ind = 'Y' ) "
            End Select

            .Where = "where pt.person_id = '" & Replace(Trim(sPersonID), "'", "''") & "' AND prm.private_pat_list_ind = 'N'  group by e.enterprise_name,p.practice_name, p.practice_id,penc.billable_timestamp, penc.billable_timestamp_tz"
            ' Column 4, the timestamp, is formatted with date style 109 before it goes into the
            ' row label.
            .FormatCol(4) = TransTypeFormat.DateTimeStyle109
        End With
        iRetval = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asQuery, miNumCols, mlNumRows))
        If mlNumRows > 0 Then
            ' l keeps the parent row index, since each new child is added under it at level 1.
            l = mclstListing.ListIndex
            For i = 1 To mlNumRows
                With mclstListing
                    .AddTreeItem(vbTab & vbTab & vbTab & vbTab & asQuery(1, i) & " - " & Trim(asQuery(2, i)) & " - " _
                        & Trim(asQuery(4, i)), l, 1)
                    .ItemLevel(.ListIndex + 1) = 1
                    .ItemData(.ListIndex + i) = asQuery(3, i)
                    .CellPicture(.ListIndex + i, 0) = pPractice
                    .CellPictureAlign(.ListIndex + i, 0) = PictureHAlignments.PictureLeft
                End With
            Next i
            ' The parent is expanded only after all children are added; when no rows are found it
            ' stays as it was.
            mclstListing.ItemExpand(l) = True
        End If
    End Sub
End Class
