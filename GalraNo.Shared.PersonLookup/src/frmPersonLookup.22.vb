' Links the person being added or edited in this lookup form to an external master patient index,
' checks birth-date entry before running a search, and turns Ctrl+Shift+F8 or F9 into a
' recent-patient menu. ValidateQRFExternalID loads or reuses the shared gcPerson and gcPatient
' objects for msPersonID and copies their demographics into gcEMPI. It then creates, matches or
' refreshes the external link, depending on whether an external id already exists and on
' TrustedLinkInd, and records the outcome in miEMPIStatus. The date and SSN key handlers call
' cmdFind_Click on Enter. PreFilterMessage sees raw key-down messages and calls
' HotKeyPrevActPatient, which can set msPersonID and meSearchStatus for the validation above to
' use later.
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.UI
Imports GalraNo.[Shared].Consent
Imports GalraNo.[Shared].ExternalMpi
Imports GalraNo.[Shared].InclusionExclusionList
Imports GalraNo.[Shared].Insurance

Partial Friend Class frmPersonLookup
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
    Implements IMessageFilter

#Region "Class Member Variables"
    ''' <summary>
    ''' Windows message number for a key press; PreFilterMessage compares m.Msg with it before it
    ''' looks at any key code.
    ''' </summary>
    Private Const WM_KEYDOWN As Integer = &H100

    ''' <summary>
    ''' Outcomes of the external match popup: gcInfo.Status is compared against these values, and
    ''' ValidateQRFExternalID stores the chosen one in miEMPIStatus.
    ''' </summary>
    Public Enum EMPIReturnTypes
        ngCancel = 0
        ngMatch = 1
        ngNoMatch = 2
        ngIgnore = 3
    End Enum

    Private Enum ICSFields
        ngDescription = 1
        ngType = 2
        ngDocFieldID = 3
        ngIndexTypeID = 4
        ngSQL = 5
    End Enum

#End Region

#Region "Controls"
#End Region

#Region "Class Methods"
    ''' <remarks>
    ''' [AI:2011.133]
    ''' </remarks>
    Private Sub ValidateQRFExternalID()

        'Start error handling
        Dim gcInfo As New frmEMPIPersonLookupForm
        ' Any run-time error below jumps to ValidateQRFExternalID_Error, which reports it with
        ' this form's type name and then leaves through the exit label, so callers never see the
        ' exception.
        On Error GoTo ValidateQRFExternalID_Error

        With gcEMPI
            ' Work is done only in external MPI mode; in any other mode the method falls straight
            ' through to the exit label.
            If .MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal Then

                'Current networkid does not solicit an external patient identifier exit validation
                If msPersonID = Nothing Then Exit Sub

                'Only load data objects once universal id has been generated previously
                If meSearchStatus = LookupSearchStatus.ngAdd And .PatientOnlySynchInd = "Y" AndAlso .GetExternalIDFromPersonID(msPersonID) = Nothing Then
                    ' When adding with PatientOnlySynchInd "Y", validation stops until an external
                    ' id has been mapped to this person.
                    Exit Sub
                End If

                ' A cached gcPerson that belongs to a different person is dropped so it will be
                ' rebuilt for msPersonID; the empty Then branch leaves Nothing as it is.
                If gcPerson Is Nothing Then
                ElseIf gcPerson.PersonID <> msPersonID Then
                    gcPerson = Nothing
                End If

                If gcPatient Is Nothing Then
                ElseIf gcPatient.PersonID <> msPersonID Then
                    gcPatient = Nothing
                End If

                ' New objects are created, and existing ones are re-read with PopulateProperties,
                ' so the demographics copied below match the stored record.
                If gcPerson Is Nothing Then
                    CreatePersonObject(msPersonID)
                Else
                    gcPerson.PopulateProperties()
                End If

                If gcPatient Is Nothing Then
                    CreatePatientObject(msPersonID)
                Else
                    gcPatient.PopulateProperties()
                End If

                'Discontinue processing here if the record being edited or added is not associated with a patient.
                If gcPatient.PersonID = Nothing And .PatSynchInd = "Y" Then Exit Sub

                'Local variable(s) needed for frmEMPIPersonLookupForm passed through public properties
                With gcEMPI
                    'Required for EMPI Trusted Link - Open EMPI Popup next time.
                    .NGPersonID = msPersonID
                    ' GetExternalID relies on NGPersonID, which is set just above; reversing the
                    ' order would look up the wrong person.
                    .GetExternalID()
                    'If no external id exist on PERSON_XREF
                    If .ExternalID = Nothing Then
                        ' No external id yet: the full local demographic set is copied into gcEMPI
                        ' so the match popup or the new external record has complete data.
                        .NGPerson = gcPerson
                        .NGPatient = gcPatient
                        .PersonNbr = gcPerson.PersonNbr
                        .FirstName = gcPerson.FirstName
                        .LastName = gcPerson.LastName
                        .Gender = gcPerson.Sex
                        .DOB = gcPerson.BirthDate
                        .SSN = gcPerson.SSN
                        .Address1 = gcPerson.Address1
                        .Address2 = gcPerson.Address2
                        .AliasName = gcPerson.NickName
                        .City = gcPerson.City
                        .ExpiredDate = gcPerson.ExpiredDate
                        .ExpiredIndicator = gcPerson.ExpiredInd
                        .HomePhone = gcPerson.HomePhone
                        .MaritalStatus = gcPerson.MaritalStatus
                        .MiddleName = gcPerson.MiddleName
                        .MothersMaidenName = gcPerson.MothersMaidenName
                        .Prefix = gcPerson.Prefix
                        .Suffix = gcPerson.Suffix
                        .Religion = gcPerson.Religion
                        .State = gcPerson.State
                        .WorkPhone = gcPerson.DayPhone
                        .Zip = gcPerson.Zip
                        .Race = gcPerson.Race

                        ' The patient is trusted local we do default behavior
                        If .TrustedLinkInd = "P" Then
                            ' With TrustedLinkInd "P" the popup is skipped. The DOB is reformatted
                            ' for the database, a new external record is added, linked to the
                            ' person and pushed to the other MPIs, and the status is set to
                            ' NoMatch.
                            .DOB = gcODBC.DBFormat(gcPerson.BirthDate, TransTypeFormat.mmFormatDate, True)
                            .SSN = gcPerson.SSN
                            msExternalID = .NGMiniAdd(gcPerson.FirstName, gcPerson.LastName, gcPerson.Sex, gcPerson.MiddleName, Nothing)
                            .CreatePatientLink(msPersonID, msExternalID)
                            .ProcessOtherEnabledMPIs(msPersonID)
                            miEMPIStatus = EMPIReturnTypes.ngNoMatch
                        Else
                            'Since not already linked- Invoke its interface to attempt first a match
                            With gcInfo
                                ' Go runs the match popup, which reads its data from the gcEMPI
                                ' properties filled above; its Status picks one of the branches
                                ' below.
                                .Go()
                                ' No match found: the same steps as the trusted "P" path, adding a
                                ' new external record and linking it.
                                If .Status = EMPIReturnTypes.ngNoMatch Then
                                    gcEMPI.DOB = gcODBC.DBFormat(gcPerson.BirthDate, TransTypeFormat.mmFormatDate, True)
                                    gcEMPI.SSN = gcPerson.SSN
                                    msExternalID = gcEMPI.NGMiniAdd(gcPerson.FirstName, gcPerson.LastName, gcPerson.Sex, gcPerson.MiddleName, Nothing)
                                    gcEMPI.CreatePatientLink(msPersonID, msExternalID)
                                    gcEMPI.ProcessOtherEnabledMPIs(msPersonID)
                                    miEMPIStatus = EMPIReturnTypes.ngNoMatch
                                ' Match chosen: the external id now held by gcEMPI is linked to
                                ' the local person, so no new external record is created.
                                ElseIf .Status = EMPIReturnTypes.ngMatch Then
                                    msExternalID = gcEMPI.ExternalID
                                    gcEMPI.DOB = gcODBC.DBFormat(gcPerson.BirthDate, TransTypeFormat.mmFormatDate, True)
                                    gcEMPI.SSN = gcPerson.SSN
                                    gcEMPI.CreatePatientLink(msPersonID, msExternalID)
                                    gcEMPI.ProcessOtherEnabledMPIs(msPersonID)
                                    miEMPIStatus = EMPIReturnTypes.ngMatch
                                ' Cancel and Ignore only record the status and create no link; any
                                ' other Status value leaves miEMPIStatus unchanged.
                                ElseIf .Status = EMPIReturnTypes.ngCancel Then
                                    miEMPIStatus = EMPIReturnTypes.ngCancel
                                ElseIf .Status = EMPIReturnTypes.ngIgnore Then
                                    miEMPIStatus = EMPIReturnTypes.ngIgnore
                                End If
                            End With
                        End If
                    Else

                        'External Identifier exists then get the extended data into the object
                        .NGPerson = gcPerson
                        ' An external id already exists, so gcEMPI receives the local objects
                        ' before data is refreshed according to TrustedLinkInd.
                        .NGPatient = gcPatient
                        ' With "Y" the external record is read by id and last name, then the name,
                        ' gender, number, DOB and SSN fields are overwritten with the local
                        ' values.
                        If .TrustedLinkInd = "Y" Then
                            ' An unexpected condition patient actually resides locally; however, 
                            '   this is not handled as an error. Don't need to refresh our person
                            '   from the external source we already have the person.
                            .GetEMPIByExtId(.ExternalID, gcPerson.LastName)
                            gcEMPI.LastName = gcPerson.LastName
                            gcEMPI.FirstName = gcPerson.FirstName
                            gcEMPI.MiddleName = gcPerson.MiddleName
                            gcEMPI.Gender = gcPerson.Sex
                            gcEMPI.PersonNbr = gcPerson.PersonNbr
                            gcEMPI.DOB = gcODBC.DBFormat(gcPerson.BirthDate, TransTypeFormat.mmFormatDate, True)
                            gcEMPI.SSN = gcPerson.SSN
                            .ProcessOtherEnabledMPIs(msPersonID)
                        ' With "M" or "P" the MPI data is refreshed by external id and person
                        ' number; unlike the other two branches, SSN is not copied back here.
                        ElseIf .TrustedLinkInd = "M" Or .TrustedLinkInd = "P" Then
                            .RefreshPersonMpi(.ExternalID, gcPerson.PersonNbr, "")

                            gcEMPI.LastName = gcPerson.LastName
                            gcEMPI.FirstName = gcPerson.FirstName
                            gcEMPI.MiddleName = gcPerson.MiddleName
                            gcEMPI.Gender = gcPerson.Sex
                            gcEMPI.PersonNbr = gcPerson.PersonNbr
                            gcEMPI.DOB = gcODBC.DBFormat(gcPerson.BirthDate, TransTypeFormat.mmFormatDate, True)
                            .ProcessOtherEnabledMPIs(msPersonID)
                        Else
                            ' Not trusted local. Refresh person from external source
                            .GetPerson(.ExternalID)

                            ' After GetPerson pulls the external record, the local demographics
                            ' are written back over gcEMPI's fields before the other MPIs are
                            ' processed.
                            gcEMPI.LastName = gcPerson.LastName
                            gcEMPI.FirstName = gcPerson.FirstName
                            gcEMPI.MiddleName = gcPerson.MiddleName
                            gcEMPI.Gender = gcPerson.Sex
                            gcEMPI.PersonNbr = gcPerson.PersonNbr
                            gcEMPI.DOB = gcODBC.DBFormat(gcPerson.BirthDate, TransTypeFormat.mmFormatDate, True)
                            gcEMPI.SSN = gcPerson.SSN
                            .ProcessOtherEnabledMPIs(msPersonID)
                        End If

                        ' A zero Count after the lookups means the external source returned
                        ' nothing for this id; the user is warned, but the status is not reset and
                        ' nothing is undone.
                        If .Count = 0 Then
                            gcMisc.ShowMessageBox("Unexpected data condition- no patients found in external source with external id: " & .ExternalID, MsgBoxStyle.Exclamation, "Unexpected Data Condition")
                        End If
                    End If
                End With
            End If
        End With

        'End error handling
ValidateQRFExternalID_Exit:
        ' Normal exit; without it, execution would run on into the error handler.
        Exit Sub
ValidateQRFExternalID_Error:
        ' Reports the error through the shared handler, then returns through the exit label.
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateQRFExternalID")
        GoTo ValidateQRFExternalID_Exit
    End Sub

    ''' <summary>
    ''' [AI:2011.133]
    ''' 135 [AI:2011.129] Added KeyDown event for Enter key on txtBirthDate resulting in
    '''     a search. 
    ''' </summary>
    ''' <param name="sender">sender</param>
    ''' <param name="e">The key event arguments.</param>
    Private Sub txtBirthDate_KeyPressEvent(sender As Object, e As KeyEventArgs) Handles txtBirthDate.KeyPressEvent

        ' Enter validates the raw birth-date digits before searching. For example, raw "03152001"
        ' is formatted as "03/15/2001", which IsDate accepts. An empty field is also allowed, so a
        ' search can run without a date.
        If e.KeyCode = Keys.Enter Then
            If (IsDate(VB6.Format(Me.txtBirthDate.RawData, "0#/0#/####")) Or Me.txtBirthDate.RawData = vbNullString) Then
                ' Rearranges the raw MMDDYYYY digits into YYYYMMDD, so "03152001" becomes
                ' "20010315". Because both sides are eight fixed-width digits, plain string
                ' comparison with MinDate and MaxDate orders them like dates.
                Dim RawDataFormatted As String = Mid(Me.txtBirthDate.RawData, 5, 4) & Mid(Me.txtBirthDate.RawData, 1, 2) & Mid(Me.txtBirthDate.RawData, 3, 2)
                Dim MaxDateFormatted As String = VB6.Format(Me.txtBirthDate.MaxDate, "YYYYMMDD")
                Dim MinDateFormatted As String = VB6.Format(Me.txtBirthDate.MinDate, "YYYYMMDD")
                ' The range check applies only to non-empty input, because an empty raw value
                ' would compare as less than MinDate.
                If (RawDataFormatted > MaxDateFormatted Or RawDataFormatted < MinDateFormatted) And Me.txtBirthDate.RawData <> vbNullString Then
                    gcMisc.ShowMessageBox(VB6.Format(Me.txtBirthDate.RawData, "0#/0#/####") + " is not a valid date.  The valid date range is " + CType(Me.txtBirthDate.MinDate, String) + " to " + CType(Me.txtBirthDate.MaxDate, String) + ".", vbCritical, "")
                Else
                    ' The date is in range, or empty, so the search runs as if the Find button
                    ' were clicked.
                    cmdFind_Click(cmdFind, New EventArgs)
                End If
            Else
                ' The raw digits do not form a real date, for example a month of 13, so no search
                ' is run.
                gcMisc.ShowMessageBox(VB6.Format(Me.txtBirthDate.RawData, "0#/0#/####") + " is not a valid date.", vbCritical, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same Enter-key validation and search as txtBirthDate, applied to the secure DOB field and
    ''' its own MinDate and MaxDate.
    ''' </summary>
    Private Sub txtDOBSecure_KeyPressEvent(sender As Object, e As KeyEventArgs) Handles txtDOBSecure.KeyPressEvent
        If e.KeyCode = Keys.Enter Then
            If (IsDate(VB6.Format(Me.txtDOBSecure.RawData, "0#/0#/####")) Or Me.txtDOBSecure.RawData = vbNullString) Then
                Dim RawDataFormatted As String = Mid(Me.txtDOBSecure.RawData, 5, 4) & Mid(Me.txtDOBSecure.RawData, 1, 2) & Mid(Me.txtDOBSecure.RawData, 3, 2)
                Dim MaxDateFormatted As String = VB6.Format(Me.txtDOBSecure.MaxDate, "YYYYMMDD")
                Dim MinDateFormatted As String = VB6.Format(Me.txtDOBSecure.MinDate, "YYYYMMDD")
                If (RawDataFormatted > MaxDateFormatted Or RawDataFormatted < MinDateFormatted) And Me.txtDOBSecure.RawData <> vbNullString Then
                    gcMisc.ShowMessageBox(VB6.Format(Me.txtDOBSecure.RawData, "0#/0#/####") + " is not a valid date.  The valid date range is " + CType(Me.txtDOBSecure.MinDate, String) + " to " + CType(Me.txtDOBSecure.MaxDate, String) + ".", vbCritical, "")
                Else
                    cmdFind_Click(cmdFind, New EventArgs)
                End If
            Else
                gcMisc.ShowMessageBox(VB6.Format(Me.txtDOBSecure.RawData, "0#/0#/####") + " is not a valid date.", vbCritical, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter in the last-four SSN field starts a search directly, with no validation of the digits.
    ''' </summary>
    Private Sub txtL4DSSN_KeyPressEvent(sender As Object, e As KeyEventArgs) Handles txtL4DSSN.KeyPressEvent
        If e.KeyCode = Keys.Enter Then
            Call cmdFind_Click(cmdFind, New EventArgs)
        End If
    End Sub

    Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
        Dim keyCode As Keys
        Dim sValueBeforeClick As String = String.Empty

        ' Masking WParam with Keys.KeyCode keeps only the key and strips modifier bits; Ctrl and
        ' Shift are read from My.Computer.Keyboard instead.
        keyCode = CType(CInt(m.WParam) And CInt(Keys.KeyCode), Keys)

        If m.Msg = WM_KEYDOWN Then
            Select Case keyCode
                ' F8 and F9 both require Ctrl and Shift held together and open the same
                ' previous-patient menu.
                Case Keys.F8
                    If My.Computer.Keyboard.CtrlKeyDown AndAlso My.Computer.Keyboard.ShiftKeyDown Then
                        Call Me.HotKeyPrevActPatient(Me.cmdArrow, New System.EventArgs)
                    End If
                Case Keys.F9
                    If My.Computer.Keyboard.CtrlKeyDown AndAlso My.Computer.Keyboard.ShiftKeyDown Then
                        Call Me.HotKeyPrevActPatient(Me.cmdArrow, New System.EventArgs)
                    End If
            End Select
        End If

        ' Always returns False, so every message, hotkeys included, still reaches its normal
        ' target after being inspected here.
        Return False
    End Function

    Private Sub HotKeyPrevActPatient(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        Dim sReturnedID As String = String.Empty
        Dim AOSource As ActiveObjectSource

        ' In person-search mode Nothing is passed for the returned id, so sReturnedID stays empty
        ' and the block at the end changes nothing.
        If meSearchMode = SearchMode.ngSearchPersons Then
            AOSource = ActiveObjectSource.mmAOPeopleSource
            MMActiveObjPatientShowMenuHK(AOSource, Me.cmdArrow, Nothing, Nothing, True, True, Nothing)
        ElseIf meSearchMode = SearchMode.ngSearchWaitlist Then
            AOSource = ActiveObjectSource.mmAOWaitlistSource
            Call MMActiveObjPatientShowMenuHK(AOSource, Me.cmdArrow, Nothing, Nothing, True, True, sReturnedID)
            ' In waitlist mode msPersonID takes a non-empty returned value, whatever
            ' geSource is.
            If sReturnedID <> vbNullString Then msPersonID = sReturnedID
        Else
            AOSource = ActiveObjectSource.mmAOPatientSource
            MMActiveObjPatientShowMenuHK(AOSource, Me.cmdArrow, Nothing, Nothing, True, True, sReturnedID)
        End If

        ' For any source other than ePUCDNR, a returned id switches the form to modify mode for
        ' that person. The enterprise patient indicator is refreshed only when the enterprise
        ' chart flag is on and the source is not eICSDNR.
        If geSource <> SourceApplication.ePUCDNR Then
            If sReturnedID <> vbNullString Then
                msPersonID = sReturnedID
                meSearchStatus = LookupSearchStatus.ngModify
                If mbEntChartInd = True And Not geSource = SourceApplication.eICSDNR Then
                    msEntPatientInd = GetEntPatientInd(sReturnedID) 'Determine if modified document is associated with a patient.
                End If
            End If
        End If
    End Sub

#End Region

End Class
