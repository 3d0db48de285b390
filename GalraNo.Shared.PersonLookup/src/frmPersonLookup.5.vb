' Handles the user's pick of a row in the person lookup listing. It first decides from the row
' whether the pick is an add or an open of an existing file, then opens a chart or drives a
' frmAMPerson add/update editor in the mode that matches meSearchMode. Row data is read by fixed
' column positions from mclstListing and lstListing. Results come back through form fields such as
' msPersonID, miPersonStatus and msEntPatientInd, while gcEMPI, gcPerson and gcPatient are shared
' globals that the EMPI path rebuilds or resets. Every path ends at the CleanUp label, which
' disposes the editor forms and restores meSearchMode from meOriginalSearchMode.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Search.Search


Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Alerts.Session
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Data
Imports GalraNo.[Shared].Consent
Imports GalraNo.[Shared].ExternalMpi
Imports GalraNo.[Shared].InclusionExclusionList
Imports GalraNo.[Shared].Insurance

Imports GalraNo.Core
Imports GalraNo.Epm.Components.Insurance
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.[Shared].ProviderLookup

Imports System.Data.SqlClient
Imports GalraNo.[Shared].ImGear

Imports ImageGear.Core
Imports ImageGear.Formats.Common
Imports ImageGear.Windows.Forms


Partial Friend Class frmPersonLookup
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
    Implements IMessageFilter

#Region "Methods"


    ''' <summary>
    ''' Acts on the currently selected listing row. The row's icon sets meSearchStatus to add
    ''' (ngSearchAdd) or open (ngSearchFiles), and optional EMPI resolution can replace msPersonID.
    ''' After that, a scanning, chart-opening or editor branch runs, chosen by meSearchMode. Each
    ''' editor's Status, PersonID and EntPatientInd are copied back into form fields after Go
    ''' returns, so later code on this form sees the editor's results rather than the original row.
    ''' </summary>
    Private Sub SelectItem()

        ' Created up front but configured and shown only in branches where FormLoaded reports a
        ' frmAMPerson already loaded; otherwise the second variable gets a fresh instance. This
        ' one is never Nothing at CleanUp, so it is always disposed there.
        Dim loEFMP3101 As New frmAMPerson

        Dim loEFMP3101A As frmAMPerson
        ' Stays False unless the add/modify branch computes otherwise; while False, the lookup
        ' hides itself at the end of the Else dispatch.
        Dim lbStayOpen As Boolean
        ' Row index into the listing; the patient sync branch reuses it as its loop counter, so
        ' after that loop it no longer names the selected row.
        Dim liItem As Short

        ' Set True only when the advanced EMPI branch below runs; every editor receives it as
        ' EMPIRecord.
        Dim lbEMPISearch As Boolean

        loEFMP3101A = Nothing
        lbStayOpen = False
        ' ListIndex is narrowed to Short because the listing's row accessors are called with this
        ' Short. A child row (ItemLevel above 0) is swapped for its parent, so every column read
        ' below comes from the top-level row.
        liItem = CType(CInt(mclstListing.ListIndex), Short)
        If mclstListing.ItemLevel(liItem) > 0 Then
            liItem = GetParentIndex()
        End If

        ' In advanced MPI mode a non-empty column 37 is converted with CShort into the EMPI
        ' selected index; a non-numeric value there makes CShort raise an error.
        If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIAdvanced AndAlso lstListing.CellText(liItem, 37) <> "" Then
            gcEMPI.SelectedIndex = CShort(lstListing.CellText(liItem, 37))
        End If

        ' Column 1 supplies the person ID; the EMPI lookup or an editor's returned PersonID can
        ' replace it later in this method.
        msPersonID = Trim(mclstListing.TextMatrix(liItem, 1))


        If geSource = SourceApplication.PatientAccess Then
            ' Patient Access shows session alerts for the chosen person before any branching, even
            ' when the pick later turns into an add.
            gcSessionAlerts.ShowAlerts(msPersonID, SessionAlertsSourceType.PersonLookup, False)
        End If

        ' The column 0 picture decides add versus open. The earth picture means add and the folder
        ' picture means open. The enterprise-chart picture means open only when column 16 has
        ' text. No picture, or any other picture, means add. For example, an enterprise-chart row
        ' with an empty column 16 is treated as an add.
        If (Not mclstListing.CellPicture(liItem, 0) Is Nothing) AndAlso mclstListing.CellPicture(liItem, 0).Equals(pEarth) Then
            meSearchStatus = LookupSearchStatus.ngSearchAdd
        ElseIf (Not mclstListing.CellPicture(liItem, 0) Is Nothing) AndAlso mclstListing.CellPicture(liItem, 0).Equals(pFolder) Then
            meSearchStatus = LookupSearchStatus.ngSearchFiles
        Else
            If (Not mclstListing.CellPicture(liItem, 0) Is Nothing) AndAlso mclstListing.CellPicture(liItem, 0).Equals(pEntChart) Then
                If lstListing.CellText(liItem, 16) <> vbNullString Then
                    meSearchStatus = LookupSearchStatus.ngSearchFiles
                Else
                    meSearchStatus = LookupSearchStatus.ngSearchAdd
                End If
            Else
                meSearchStatus = LookupSearchStatus.ngSearchAdd
            End If
        End If

        ' Only enterprise charts outside scanning take the enterprise patient indicator from
        ' column 41; otherwise msEntPatientInd keeps its earlier value and is passed to the
        ' editors unchanged.
        If mbEntChartInd = True And geSource <> SourceApplication.Scanning Then
            msEntPatientInd = mclstListing.TextMatrix(liItem, 41)
        End If

        ' EMPI handling runs in advanced MPI mode when the search is already external or the Find
        ' button shows either EMPI caption. meSearchMode is forced to external here, then set back
        ' to mePrevSearchMode if a local person is found; CleanUp restores meOriginalSearchMode in
        ' every case.
        If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIAdvanced AndAlso _
            ((meSearchMode = SearchMode.ngSearchExternalMPI Or cmdFind.Text = "EAD &Find" Or cmdFind.Text = "EMPI &Find")) Then

            cmdOpen.Enabled = False
            lbEMPISearch = True
            meSearchMode = SearchMode.ngSearchExternalMPI
            msExternalID = lstListing.CellText(liItem, 38)
            'CR32668 call EAF SearchPerson service to get PersonId based on externalID
            gcEMPI.ExternalID = msExternalID
            ' Column 38 holds the external ID used to ask the EMPI for the matching local person
            ' ID; an empty answer means no local match and sends control to the reset branch
            ' below.
            msPersonID = gcEMPI.GetPersonIDFromEEID(lstListing.CellText(liItem, 38))
            gcEMPI.NGPersonID = msPersonID
            If msPersonID <> vbNullString Then
                ' Person and patient objects are rebuilt for the found ID so the ModifyTimestamp
                ' test below checks this person and not one from an earlier pick.
                CreatePersonObject(msPersonID)  'CQ30399
                CreatePatientObject(msPersonID) 'CQ30399
                If gcPatient.ModifyTimestamp <> vbNullString Then 'if the patient is in NG
                    ' With a local patient, a prior person search becomes an add and any other
                    ' prior search opens the existing file; a local person without a patient is
                    ' always an add.
                    meSearchMode = mePrevSearchMode 'set the search mode to the search of origin
                    If mePrevSearchMode = SearchMode.ngSearchPersons Then
                        meSearchStatus = LookupSearchStatus.ngSearchAdd
                    Else
                        meSearchStatus = LookupSearchStatus.ngSearchFiles
                    End If
                Else 'if patient is not in NG
                    meSearchMode = mePrevSearchMode
                    meSearchStatus = LookupSearchStatus.ngSearchAdd
                End If
            Else 'if person does not exists in NG person and patient must not have anything
                ' No local match: the EMPI's and the global person/patient objects are replaced
                ' with empty ones instead of keeping values from an earlier pick. meSearchMode
                ' stays ngSearchExternalMPI, which routes control to the external MPI editor
                ' branch further down.
                gcEMPI.NGPatient = Nothing
                gcEMPI.NGPerson = Nothing
                'CQ32232 - Reset gcPerson and gcPatient
                gcPerson = Nothing
                gcPerson = New ZENREROPerson
                gcPatient = Nothing
                gcPatient = New ZENREROPatient
            End If
        Else
            lbEMPISearch = False
        End If

        'CR24592
        If geSource = SourceApplication.Scanning And meSearchMode <> SearchMode.ngSearchEncGuarantor Then
            ' Scanning, except encounter-guarantor searches, never opens an editor. When all
            ' results are to be returned, the person ID and document index fields are cleared;
            ' otherwise they are filled from columns 28 to 31 and 33. The chart is then opened and
            ' control jumps straight to CleanUp.
            If mbReturnAllResults Then
                msPersonID = vbNullString
                msDocumentId = vbNullString
                msCategoryId = vbNullString
                msDocTypeId = vbNullString
                msIndexValue = vbNullString
                msDocFieldId = vbNullString
            Else
                msCategoryId = mclstListing.TextMatrix(liItem, 29)
                msDocTypeId = mclstListing.TextMatrix(liItem, 30)
                msIndexValue = mclstListing.TextMatrix(liItem, 31)
                msDocFieldId = mclstListing.TextMatrix(liItem, 28)
                msDocumentId = mclstListing.TextMatrix(liItem, 33)
            End If

            OpenChart()
            ' Skips the dispatch and the final Hide; CleanUp still disposes the editors and
            ' restores the search mode.
            GoTo CleanUp
        End If


        ' Both lookup flags lead to the same cross-reference call, limited to scope levels 0 and
        ' 1; at any other scope, or with neither flag set, no cross-reference is added.
        If mbL4Lookup = True And (miScopeLevel = 0 Or miScopeLevel = 1) Then
            AddPersonAssocXref(msPersonID)
        ElseIf mbDOBSecureLookup = True And (miScopeLevel = 0 Or miScopeLevel = 1) Then 'issue 1442 when EMPI access EMPI thru patient window
            AddPersonAssocXref(msPersonID)
        End If

        'CQ21112
        If gcEMPI.UseQrfInd = "Y" Then
            ' Runs only when UseQrfInd is exactly "Y"; the same flag gates copying the demographic
            ' columns into the editor in the external MPI branch.
            ValidateQRFExternalID()
        End If


        ' Opening an existing patient file goes straight to the chart. When
        ' mbOpenPatientFromPatientLookup is True, or the pick is an add, the Else dispatch runs
        ' instead.
        If meSearchMode = SearchMode.ngSearchPatients _
            And meSearchStatus = LookupSearchStatus.ngSearchFiles _
            And mbOpenPatientFromPatientLookup = False Then
            ' CQ20039  opens patient demographic from Document Management (Shift-Button5 ) 

            If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIAdvanced Then
                ' With an external ID in column 38, gcPerson and gcPatient are rebuilt only when
                ' gcPerson is missing or holds another person. If they already hold msPersonID
                ' they are reused, and their ExternalID is not rewritten. The pair is then handed
                ' to gcEMPI before GetPerson is called with the external ID.
                If lstListing.CellText(liItem, 38) <> "" Then
                    If gcPerson Is Nothing Then
                        'CQ30399-Client crash when update consent details
                        CreatePersonObject(msPersonID)  'CQ30399
                        CreatePatientObject(msPersonID) 'CQ30399
                        gcPerson.ExternalID = lstListing.CellText(liItem, 38)
                    Else
                        If gcPerson.PersonID <> msPersonID Then
                            'CQ30399-Client crash when update consent details
                            CreatePersonObject(msPersonID)  'CQ30399
                            CreatePatientObject(msPersonID) 'CQ30399
                            gcPerson.ExternalID = lstListing.CellText(liItem, 38)
                        End If
                    End If
                    gcEMPI.NGPerson = gcPerson
                    gcEMPI.NGPatient = gcPatient
                    gcEMPI.GetPerson(lstListing.CellText(liItem, 38))
                End If

                ' Logged for every advanced-mode chart open, with or without an external ID in the
                ' row.
                gcEMPI.LogEvent(TypeName(Me), "SelectItem", "Open Patient Chart.")
            End If

            'CQ20879, CQ23045 - Show demographic alerts
            If mbShowDemAlerts Then
                ' A new session alerts object replaces the global one each time, right before
                ' demographic alerts are shown for this person.
                gcSessionAlerts = New MITAREXSessionAlerts(gcMisc, gcODBC, gcSigEvents, Nothing)
                gcSessionAlerts.ShowAlerts(msPersonID, SessionAlertsSourceType.PersonLookup, False)
            End If


            OpenChart()
        Else
            If (meSearchMode = SearchMode.ngSearchPersons Or meSearchMode = SearchMode.ngSearchPatients _
                Or meSearchMode = SearchMode.ngSearchWaitlist _
                Or meSearchMode = SearchMode.ngSearchApptSched) _
                And (mbAddModifyPerson Or mbAddModifyPatient) Then

                ' The lookup stays open only for Clinical Summary sources outside waitlist
                ' searches with no override; appointment scheduling never stays open. Example:
                ' Clinical Summary, patient search, override False gives True, so the final Hide
                ' is skipped.
                If meSearchMode <> SearchMode.ngSearchApptSched Then
                    lbStayOpen = (geSource = SourceApplication.ClinicalSummary _
                    And meSearchMode <> SearchMode.ngSearchWaitlist) _
                    And mbKeepPLOpenOverride = False
                End If

                ' The editor opens only when miEMPIStatus is non-zero; at zero nothing is shown
                ' and control goes on to the Hide at the end.
                If miEMPIStatus <> 0 Then
                    loEFMP3101A = New frmAMPerson
                    With loEFMP3101A
                        .DefEntChartInd = msDefEntChartInd
                        .EnterpriseChart = mbEntChartInd
                        .EntPatientInd = msEntPatientInd
                        ' In the ElseIf below, And binds tighter than Or. It therefore matches any
                        ' patient search that is not an add, or an appointment search whose status
                        ' is Files. Appointment searches set both ModeAppt and Mode. Everything
                        ' else, including an appointment-search add, updates the person.
                        If meSearchMode = SearchMode.ngSearchPatients _
                            And meSearchStatus = LookupSearchStatus.ngSearchAdd Then
                            .Mode = frmAMPerson.ModificationMode.ngAddPatient
                        ElseIf meSearchMode = SearchMode.ngSearchPatients _
                                    Or meSearchMode = SearchMode.ngSearchApptSched _
                                    And meSearchStatus = LookupSearchStatus.ngSearchFiles Then
                            If meSearchMode = SearchMode.ngSearchApptSched Then
                                .ModeAppt = frmAMPerson.ModificationMode.ngUpdateApptSched
                                .Mode = frmAMPerson.ModificationMode.ngUpdateApptSched
                            Else
                                .Mode = frmAMPerson.ModificationMode.ngUpdatePatient
                            End If
                        Else
                            .Mode = frmAMPerson.ModificationMode.ngUpdatePerson
                        End If
                        .PersonID = msPersonID

                        ' Within this method ModeAppt is set only in the appointment branch above,
                        ' so KeepPLOpen is passed for every other mode.
                        If .ModeAppt <> frmAMPerson.ModificationMode.ngUpdateApptSched Then
                            .KeepPLOpen = lbStayOpen
                        End If


                        .ShowDemAlerts = mbShowDemAlerts
                        .EMPIRecord = lbEMPISearch
                        .Go()

                        ' Once Go returns, the editor's results overwrite the form's state, and
                        ' the Open button is re-enabled in case the EMPI branch disabled it.
                        msEntPatientInd = .EntPatientInd
                        cmdOpen.Enabled = True
                        miPersonStatus = .Status
                        msPersonID = .PersonID
                        msEncID = .EncounterID
                        'Fix-When searching for a person, add the person then add a patient through patient lookup the error message says "no results were returned
                        If miPersonStatus = 3014 And meSearchStatus = LookupSearchStatus.ngSearchAdd Then
                            ' Setting lbStayOpen False here also forces the Hide at the end, even
                            ' when the lookup was meant to stay open.
                            meSearchStatus = LookupSearchStatus.ngSearchFiles
                            lbStayOpen = False
                        End If

                    End With
                End If
            ElseIf (meSearchMode = SearchMode.ngSearchPersons _
                    Or meSearchMode = SearchMode.ngSearchWaitlist) _
                    And (mbAddModifyPerson = False And mbAddModifyPatient = False) Then


                ' Without add/modify rights, person and waitlist picks just close the lookup;
                ' msPersonID already holds the chosen row's ID.
                Close()
            ElseIf meSearchMode = SearchMode.ngSearchPatientSync Then
                ' IDs from column 1 of checked rows are appended to the global list, each followed
                ' by a comma, and the last comma is then cut. For example, an empty list plus
                ' checked IDs 10 and 12 yields "10,12," and is trimmed to "10,12". The global is
                ' appended to, not reset, here. With an empty listing nothing is collected and the
                ' form is not closed.
                If mclstListing.ListCount > 0 Then
                    'Loop through all persons and concatenate checked boxes
                    For liItem = 0 To mclstListing.ListCount - 1
                        If mclstListing.Checked(liItem) = True Then
                            gsPatientSyncPersonIDs = gsPatientSyncPersonIDs & mclstListing.TextMatrix(liItem, 1) & ","
                        End If
                    Next

                    'Cut off trailing comma
                    If Len(gsPatientSyncPersonIDs) > 0 Then
                        gsPatientSyncPersonIDs = Strings.Left(gsPatientSyncPersonIDs, Len(gsPatientSyncPersonIDs) - 1)
                    End If

                    'Close the form
                    Close()
                End If
            ElseIf meSearchMode = SearchMode.ngSearchApptSched Or meSearchMode = SearchMode.ngSearchChartDetails Then

                'CQ20645 - Avoid crash when existing session formID is used again and again
                If FormLoaded("frmAMPerson") Then
                    ' An already loaded frmAMPerson means the pre-built instance is used;
                    ' otherwise a fresh one is created with the same settings. Both run in the
                    ' appointment update mode, and chart-details searches also pass this lookup as
                    ' PersonLookupInstance.
                    With loEFMP3101
                        .Mode = frmAMPerson.ModificationMode.ngUpdateApptSched
                        .PersonID = msPersonID
                        .DefEntChartInd = msDefEntChartInd
                        .EnterpriseChart = mbEntChartInd
                        .EntPatientInd = msEntPatientInd
                        If meSearchMode = SearchMode.ngSearchChartDetails Then
                            .PersonLookupInstance = Me
                        End If
                        .ShowDemAlerts = mbShowDemAlerts
                        .EMPIRecord = lbEMPISearch
                        .Go()
                        msEntPatientInd = .EntPatientInd
                        miPersonStatus = .Status
                        msPersonID = .PersonID
                    End With
                Else
                    loEFMP3101A = New frmAMPerson
                    With loEFMP3101A
                        .Mode = frmAMPerson.ModificationMode.ngUpdateApptSched
                        .PersonID = msPersonID
                        .DefEntChartInd = msDefEntChartInd
                        .EnterpriseChart = mbEntChartInd
                        .EntPatientInd = msEntPatientInd
                        If meSearchMode = SearchMode.ngSearchChartDetails Then
                            .PersonLookupInstance = Me
                        End If
                        .ShowDemAlerts = mbShowDemAlerts
                        .EMPIRecord = lbEMPISearch
                        .Go()
                        msEntPatientInd = .EntPatientInd
                        miPersonStatus = .Status
                        msPersonID = .PersonID

                    End With
                End If
            ElseIf meSearchMode = SearchMode.ngSearchContact Then
                ' The contact, head-of-household, guarantor and case guarantor editors all receive
                ' msPatientPersonID as the patient the chosen person is attached to, along with
                ' the chosen PersonID.
                loEFMP3101A = New frmAMPerson
                With loEFMP3101A
                    .Mode = frmAMPerson.ModificationMode.ngUpdateContact
                    .PatientPersonID = msPatientPersonID
                    .PersonID = msPersonID
                    .DefEntChartInd = msDefEntChartInd
                    .EnterpriseChart = mbEntChartInd
                    .EntPatientInd = msEntPatientInd
                    .ShowDemAlerts = mbShowDemAlerts
                    .EMPIRecord = lbEMPISearch
                    .Go()
                    msEntPatientInd = .EntPatientInd
                    miPersonStatus = .Status
                    msPersonID = .PersonID
                End With
            ElseIf meSearchMode = SearchMode.ngSearchHOH Then
                loEFMP3101A = New frmAMPerson
                With loEFMP3101A
                    .Mode = frmAMPerson.ModificationMode.ngUpdateHOH
                    .PatientPersonID = msPatientPersonID
                    .PersonID = msPersonID
                    .DefEntChartInd = msDefEntChartInd
                    .EnterpriseChart = mbEntChartInd
                    .EntPatientInd = msEntPatientInd
                    .ShowDemAlerts = mbShowDemAlerts
                    .EMPIRecord = lbEMPISearch
                    .Go()
                    msEntPatientInd = .EntPatientInd
                    miPersonStatus = .Status
                    msPersonID = .PersonID
                End With
            ElseIf meSearchMode = SearchMode.ngSearchGuarantor Then
                loEFMP3101A = New frmAMPerson
                With loEFMP3101A
                    .Mode = frmAMPerson.ModificationMode.ngUpdateGuarantor
                    .PatientPersonID = msPatientPersonID
                    .PersonID = msPersonID
                    .DefEntChartInd = msDefEntChartInd
                    .EnterpriseChart = mbEntChartInd
                    .EntPatientInd = msEntPatientInd
                    .ShowDemAlerts = mbShowDemAlerts
                    .EMPIRecord = lbEMPISearch
                    .Go()
                    msEntPatientInd = .EntPatientInd
                    miPersonStatus = .Status
                    msPersonID = .PersonID
                End With
            ElseIf meSearchMode = SearchMode.ngSearchCaseGuarantor Then
                'Case Guarantor
                loEFMP3101A = New frmAMPerson
                With loEFMP3101A
                    .Mode = frmAMPerson.ModificationMode.ngUpdateCaseGuarantor
                    .PatientPersonID = msPatientPersonID
                    .PersonID = msPersonID
                    .DefEntChartInd = msDefEntChartInd
                    .EnterpriseChart = mbEntChartInd
                    .EntPatientInd = msEntPatientInd
                    .ShowDemAlerts = mbShowDemAlerts
                    .EMPIRecord = lbEMPISearch
                    .Go()
                    miPersonStatus = .Status
                    msPersonID = .PersonID
                    msEntPatientInd = .EntPatientInd
                End With
            ElseIf meSearchMode = SearchMode.ngSearchEncGuarantor Then
                ' Unlike the other guarantor modes, this one also passes the current encounter ID
                ' and this lookup instance to the editor.
                loEFMP3101A = New frmAMPerson
                With loEFMP3101A
                    .Mode = frmAMPerson.ModificationMode.ngUpdateEncounterGuarantor
                    .EncounterID = msEncID
                    .PatientPersonID = msPatientPersonID
                    .PersonID = msPersonID
                    .PersonLookupInstance = Me
                    .DefEntChartInd = msDefEntChartInd
                    .EnterpriseChart = mbEntChartInd
                    .EntPatientInd = msEntPatientInd
                    .ShowDemAlerts = mbShowDemAlerts
                    .EMPIRecord = lbEMPISearch
                    .Go()
                    msEntPatientInd = .EntPatientInd
                    miPersonStatus = .Status
                    msPersonID = .PersonID
                End With
            ElseIf meSearchMode = SearchMode.ngSearchRelationship Then
                'CQ20645 - Avoid crash when existing session formID is used again and again
                If FormLoaded("frmAMPerson") Then
                    ' With an editor already loaded, the relationship update runs in the pre-built
                    ' instance. Both forms are then closed and control jumps to CleanUp, skipping
                    ' the Hide. A freshly created editor instead leaves the lookup to the usual
                    ' Hide at the end.
                    With loEFMP3101
                        .Mode = frmAMPerson.ModificationMode.ngUpdateRelationship
                        .PatientPersonID = msPatientPersonID
                        .PersonID = msPersonID
                        .PersonLookupInstance = Me
                        .DefEntChartInd = msDefEntChartInd
                        .EnterpriseChart = mbEntChartInd
                        .EntPatientInd = msEntPatientInd
                        .ShowDemAlerts = mbShowDemAlerts
                        .EMPIRecord = lbEMPISearch
                        .Go()
                        msEntPatientInd = .EntPatientInd
                        miPersonStatus = .Status
                        msPersonID = .PersonID
                    End With
                    'Updating a patient's relationship should close the search screen and add/update screen
                    loEFMP3101.Close()
                    Me.Close()
                    GoTo CleanUp
                Else
                    loEFMP3101A = New frmAMPerson
                    With loEFMP3101A
                        .Mode = frmAMPerson.ModificationMode.ngUpdateRelationship
                        .PatientPersonID = msPatientPersonID
                        .PersonID = msPersonID
                        .DefEntChartInd = msDefEntChartInd
                        .EnterpriseChart = mbEntChartInd
                        .EntPatientInd = msEntPatientInd
                        .ShowDemAlerts = mbShowDemAlerts
                        .EMPIRecord = lbEMPISearch
                        .Go()
                        msEntPatientInd = .EntPatientInd
                        miPersonStatus = .Status
                        msPersonID = .PersonID
                    End With
                End If
            ElseIf meSearchMode = SearchMode.ngSearchExternalMPI Then
                'CQ20645 - Avoid crash when existing session formID is used again and again
                If Not FormLoaded("frmAMPerson") Then
                    ' No editor is loaded, so a new one is opened in external MPI mode. When
                    ' UseQrfInd is "Y", demographics are copied from fixed listing columns (7, 9,
                    ' 10, 12 and 45 to 74), and column 54 replaces the external ID set from
                    ' msExternalID.
                    loEFMP3101A = New frmAMPerson
                    With loEFMP3101A
                        .ExternalMPIMode = True
                        .ExternalID = msExternalID
                        .EMPIRecord = lbEMPISearch

                        If gcEMPI.UseQrfInd = "Y" Then
                            .LastName = Trim(mclstListing.TextMatrix(liItem, 46))
                            .FirstName = Trim(mclstListing.TextMatrix(liItem, 45))
                            .MiddleName = Trim(mclstListing.TextMatrix(liItem, 47))
                            .BirthDate = Trim(mclstListing.TextMatrix(liItem, 10))
                            .SSN = Trim(mclstListing.TextMatrix(liItem, 12))
                            .Sex = Trim(mclstListing.TextMatrix(liItem, 9))
                            .AddressLine1 = Trim(mclstListing.TextMatrix(liItem, 48))
                            .AddressLine2 = Trim(mclstListing.TextMatrix(liItem, 49))
                            .City = Trim(mclstListing.TextMatrix(liItem, 50))
                            .State = Trim(mclstListing.TextMatrix(liItem, 51))
                            .Zip = Trim(mclstListing.TextMatrix(liItem, 52))
                            .ExternalID = Trim(mclstListing.TextMatrix(liItem, 54))
                            .HomePhone = Trim(mclstListing.TextMatrix(liItem, 55))
                            .WorkPhone = Trim(mclstListing.TextMatrix(liItem, 53))
                            .WorkPhoneExt = Trim(mclstListing.TextMatrix(liItem, 56))
                            .MothersMaidenName = Trim(mclstListing.TextMatrix(liItem, 7))
                            .Ethnicity = Trim(mclstListing.TextMatrix(liItem, 57))
                            .Language = Trim(mclstListing.TextMatrix(liItem, 58))
                            .Race = Trim(mclstListing.TextMatrix(liItem, 59))
                            .MaritalStatus = Trim(mclstListing.TextMatrix(liItem, 60))
                            .Religion = Trim(mclstListing.TextMatrix(liItem, 61))
                            .Church = Trim(mclstListing.TextMatrix(liItem, 62))
                            .Country = Trim(mclstListing.TextMatrix(liItem, 63))
                            .County = Trim(mclstListing.TextMatrix(liItem, 64))
                            .AddressType = Trim(mclstListing.TextMatrix(liItem, 72))
                            .HomePhoneComment = Trim(mclstListing.TextMatrix(liItem, 65))
                            .WorkPhoneComment = Trim(mclstListing.TextMatrix(liItem, 70))
                            .SecondHomePhone = Trim(mclstListing.TextMatrix(liItem, 66))
                            .SecondHomePhoneComment = Trim(mclstListing.TextMatrix(liItem, 67))
                            .MobilePhone = Trim(mclstListing.TextMatrix(liItem, 68))
                            .MobilePhoneComment = Trim(mclstListing.TextMatrix(liItem, 69))
                            .Email = Trim(mclstListing.TextMatrix(liItem, 71))
                            .Prefix = Trim(mclstListing.TextMatrix(liItem, 73))
                            .Suffix = Trim(mclstListing.TextMatrix(liItem, 74))
                        End If

                        ' Under the EPM source the status is set to add before Go, because
                        ' meSearchMode is ngSearchExternalMPI in this branch; it becomes Files
                        ' after Go only if the editor returned a person ID.
                        If geSource = SourceApplication.ngSourceEPM Then
                            If meSearchMode = SearchMode.ngSearchExternalMPI Then
                                meSearchStatus = LookupSearchStatus.ngSearchAdd
                            Else
                                meSearchStatus = LookupSearchStatus.ngSearchFiles
                            End If
                        End If


                        ' The editor mode follows mePrevSearchMode, the search the user started
                        ' from, not the current external mode. Patient searches add a patient, and
                        ' attachment-type searches also pass the patient person ID. Chart details
                        ' use the appointment mode with this lookup attached, and any unlisted
                        ' mode adds a person.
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
                        .PersonID = msPersonID
                        .DefEntChartInd = msDefEntChartInd
                        .EnterpriseChart = mbEntChartInd
                        .EntPatientInd = msEntPatientInd
                        .ShowDemAlerts = mbShowDemAlerts
                        .Go()
                        msEntPatientInd = .EntPatientInd
                        miPersonStatus = .Status
                        msPersonID = .PersonID


                        If geSource = SourceApplication.ngSourceEPM Then
                            If meSearchMode = SearchMode.ngSearchExternalMPI _
                                    And msPersonID <> vbNullString Then
                                meSearchStatus = LookupSearchStatus.ngSearchFiles
                            End If
                        End If

                    End With
                Else
                    If FormLoaded("frmAMPerson") And mePrevSearchMode <> SearchMode.ngSearchRelationship Then

                        ' Reuses the pre-built instance. Its demographic copy stops at County, so
                        ' address type, extra phones, email, prefix and suffix are not set here.
                        ' Under EPM the status becomes Files before Go.
                        With loEFMP3101
                            .ExternalMPIMode = True
                            .ExternalID = msExternalID

                            .EMPIRecord = lbEMPISearch

                            If gcEMPI.UseQrfInd = "Y" Then
                                .LastName = Trim(mclstListing.TextMatrix(liItem, 46))
                                .FirstName = Trim(mclstListing.TextMatrix(liItem, 45))
                                .MiddleName = Trim(mclstListing.TextMatrix(liItem, 47))
                                .BirthDate = Trim(mclstListing.TextMatrix(liItem, 10))
                                .SSN = Trim(mclstListing.TextMatrix(liItem, 12))
                                .Sex = Trim(mclstListing.TextMatrix(liItem, 9))
                                .AddressLine1 = Trim(mclstListing.TextMatrix(liItem, 48))
                                .AddressLine2 = Trim(mclstListing.TextMatrix(liItem, 49))
                                .City = Trim(mclstListing.TextMatrix(liItem, 50))
                                .State = Trim(mclstListing.TextMatrix(liItem, 51))
                                .Zip = Trim(mclstListing.TextMatrix(liItem, 52))
                                .ExternalID = Trim(mclstListing.TextMatrix(liItem, 54))
                                .HomePhone = Trim(mclstListing.TextMatrix(liItem, 55))
                                .WorkPhone = Trim(mclstListing.TextMatrix(liItem, 53))
                                .WorkPhoneExt = Trim(mclstListing.TextMatrix(liItem, 56))
                                .MothersMaidenName = Trim(mclstListing.TextMatrix(liItem, 7))
                                .Ethnicity = Trim(mclstListing.TextMatrix(liItem, 57))
                                .Language = Trim(mclstListing.TextMatrix(liItem, 58))
                                .Race = Trim(mclstListing.TextMatrix(liItem, 59))
                                .MaritalStatus = Trim(mclstListing.TextMatrix(liItem, 60))
                                .Religion = Trim(mclstListing.TextMatrix(liItem, 61))
                                .Church = Trim(mclstListing.TextMatrix(liItem, 62))
                                .Country = Trim(mclstListing.TextMatrix(liItem, 63))
                                .County = Trim(mclstListing.TextMatrix(liItem, 64))
                            End If
                            If geSource = SourceApplication.ngSourceEPM Then
                                meSearchStatus = LookupSearchStatus.ngSearchFiles
                            End If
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
                            .PersonID = msPersonID
                            'CR32668 if the message is NOTDELEGATEDQRF then set NGID to vbnull and add patient
                            If msPersonID = vbNullString Then
                                ' An empty person ID means no local match, so the EMPI's stored
                                ' local ID and person are cleared before the editor runs.
                                gcEMPI.NGPersonID = vbNullString
                                gcEMPI.NGPerson = Nothing
                            End If

                            ' This runs after the demographic copy, so it overrides both the
                            ' msExternalID value and the column 54 value assigned above.
                            .ExternalID = Nothing 'CR32668 set the external ID to nothing to avoid EMPI CR updates
                            .DefEntChartInd = msDefEntChartInd
                            .EnterpriseChart = mbEntChartInd
                            .EntPatientInd = msEntPatientInd
                            .ShowDemAlerts = mbShowDemAlerts
                            .Go()
                            msEntPatientInd = .EntPatientInd
                            miPersonStatus = .Status
                            msPersonID = .PersonID
                        End With
                    Else
                        If mePrevSearchMode = SearchMode.ngSearchRelationship Then
                            ' A relationship search that reached external mode reuses the
                            ' pre-built instance, then closes both forms and skips to CleanUp, as
                            ' the non-external relationship path does.
                            With loEFMP3101
                                .ExternalMPIMode = True
                                .Mode = frmAMPerson.ModificationMode.ngUpdateRelationship
                                .PatientPersonID = msPatientPersonID
                                .PersonID = msPersonID
                                .EMPIRecord = lbEMPISearch

                                If gcEMPI.UseQrfInd = "Y" Then
                                    .LastName = Trim(mclstListing.TextMatrix(liItem, 46))
                                    .FirstName = Trim(mclstListing.TextMatrix(liItem, 45))
                                    .MiddleName = Trim(mclstListing.TextMatrix(liItem, 47))
                                    .BirthDate = Trim(mclstListing.TextMatrix(liItem, 10))
                                    .SSN = Trim(mclstListing.TextMatrix(liItem, 12))
                                    .Sex = Trim(mclstListing.TextMatrix(liItem, 9))
                                    .AddressLine1 = Trim(mclstListing.TextMatrix(liItem, 48))
                                    .AddressLine2 = Trim(mclstListing.TextMatrix(liItem, 49))
                                    .City = Trim(mclstListing.TextMatrix(liItem, 50))
                                    .State = Trim(mclstListing.TextMatrix(liItem, 51))
                                    .Zip = Trim(mclstListing.TextMatrix(liItem, 52))
                                    .ExternalID = Trim(mclstListing.TextMatrix(liItem, 54))
                                    .HomePhone = Trim(mclstListing.TextMatrix(liItem, 55))
                                    .WorkPhone = Trim(mclstListing.TextMatrix(liItem, 53))
                                    .WorkPhoneExt = Trim(mclstListing.TextMatrix(liItem, 56))
                                    .MothersMaidenName = Trim(mclstListing.TextMatrix(liItem, 7))
                                    .Ethnicity = Trim(mclstListing.TextMatrix(liItem, 57))
                                    .Language = Trim(mclstListing.TextMatrix(liItem, 58))
                                    .Race = Trim(mclstListing.TextMatrix(liItem, 59))
                                    .MaritalStatus = Trim(mclstListing.TextMatrix(liItem, 60))
                                    .Religion = Trim(mclstListing.TextMatrix(liItem, 61))
                                    .Church = Trim(mclstListing.TextMatrix(liItem, 62))
                                    .Country = Trim(mclstListing.TextMatrix(liItem, 63))
                                    .County = Trim(mclstListing.TextMatrix(liItem, 64))
                                End If

                                .PersonLookupInstance = Me
                                .Go()
                                miPersonStatus = .Status
                                msPersonID = .PersonID

                            End With
                            'Updating a patient's relationship should close the search screen and add/update screen
                            loEFMP3101.Close()
                            Me.Close()
                            GoTo CleanUp
                        End If
                    End If
                End If
            Else
                ' Any other search mode just closes the lookup.
                Close()
            End If

            ' Runs after every branch of this dispatch that does not jump to CleanUp, including
            ' those that already called Close; a True lbStayOpen keeps the lookup visible.
            If lbStayOpen = False Then Hide()
        End If

CleanUp:
        'UPGRADE_NOTE: Object loEFMP3101 may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        If Not loEFMP3101 Is Nothing Then
            If Not loEFMP3101.IsDisposed Then
                loEFMP3101.Dispose()
            End If
        End If
        'UPGRADE_NOTE: Object loEFMP3101A may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        If Not loEFMP3101A Is Nothing Then
            If Not loEFMP3101A.IsDisposed Then
                loEFMP3101A.Dispose()
            End If
        End If


        ' Undoes any search-mode switch made above, including the EMPI switch to external mode, so
        ' the next selection starts from the original mode.
        meSearchMode = meOriginalSearchMode
    End Sub

#End Region


End Class
