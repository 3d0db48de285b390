' Form logic for a person record that loads an appointment's marketing fields, works out the
' medical record number (MRN) when an external MPI is in use, lets the user pick an external MPI
' patient, and sets a patient's head of household. The query methods share the form's mcTrans
' builder and call Init first so no earlier Table, Where or Vars values carry over. The MPI
' methods work through the global gcEMPI object: a lookup leaves its choice in SelectedIndex, and
' GetExternalMPIMRN reads that index along with msPersonID and msExternalID to decide whether to
' reuse, create or link an external record.
Imports GalraNo.Shared.ExternalMpi
Imports GalraNo.Shared.Insurance
Imports GalraNo.Shared.ProviderLookup
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Shared.ImGear
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Shared.Consent
Imports GalraNo.NextMD.UI
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.App
Imports GalraNo.Shared.InclusionExclusionList

Partial Friend Class frmAMPerson
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region " Private Data "

    'Database Transaction Data

#End Region

#Region " Controls "

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Reads the five marketing columns of the appointment in msApptID into the ByRef arguments; if
    ''' no appointment ID is set, or the query returns anything other than exactly one row, the
    ''' arguments keep the values the caller passed in.
    ''' </summary>
    Private Sub GetMarketingDetails(ByRef sMrktPlanId As String, _
                               ByRef sMrktSourceId As String, _
                               ByRef sMrktSourceType As String, _
                               ByRef sMrktComments As String, _
                               ByRef sMrktDetails As String)


        Dim status As Short
        Dim Values(,) As String
        Dim maxRows As Integer

        ' An empty appointment ID means there is nothing to query, so the sub leaves before
        ' building the transaction.
        If msApptID = vbNullString Then
            Exit Sub
        Else
            'Execute the query
            ReDim Values(5, 2)

            ' mcTrans is shared with the other methods, so Init clears any settings left by an
            ' earlier query before this select is built.
            With mcTrans
                .Init()
                .Trans = "select"
                .Table = "appointments"
                .Columns = "mrkt_plan_id, mrkt_source_id, mrkt_source_type, mrkt_comments,mrkt_details"
                ' Single quotes in the appointment ID are doubled so the value stays inside its
                ' SQL literal, for example O'Neil becomes O''Neil.
                .Where = "where practice_id = '" & gcMisc.PracticeID & "' and appt_id = '" & Replace(msApptID, "'", "''") & "'"
            End With
            ' DBLoadArray fills Values by column and then row, starting at index 1, and reports
            ' the number of rows it read in maxRows.
            status = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, Values, miNumCols, maxRows, Nothing))

            'One Record Found
            If maxRows = 1 Then

                ' Columns are read by their position in the Columns list, so details is column 5
                ' and comments is column 4; reordering that list means changing these indexes too.
                sMrktPlanId = Trim(Values(1, 1))
                sMrktSourceId = Trim(Values(2, 1))
                sMrktSourceType = Trim(Values(3, 1))
                sMrktDetails = Trim(Values(5, 1))
                sMrktComments = Trim(Values(4, 1))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the MRN for the current person when the MPI runs in external mode, and may create an
    ''' external MPI record and link it to the person first; it also stores the result on
    ''' gcEMPI.MRN.
    ''' </summary>
    Private Function GetExternalMPIMRN() As String

        Dim NewExternalID As String = String.Empty
        ' Starts as empty, so external mode being off, or an error raised before any MRN is set,
        ' gives back an empty string.
        GetExternalMPIMRN = String.Empty
        On Error GoTo ErrorHandler

        If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal Then

            With gcEMPI
                If .SelectedIndex <> 0 Then
                    NewExternalID = .ReturnExternalID(.SelectedIndex)
                End If

                ' This branch runs when the external MPI supplies the MRN rather than this
                ' application; a record the user picked (SelectedIndex above 0) gives its MRN
                ' directly.
                If mbExternalMPIMode = True And .EPMGenMRNInd <> "Y" Then
                    If .SelectedIndex > 0 Then
                        GetExternalMPIMRN = .ReturnMRN(.SelectedIndex)
                    End If

                    ' A new patient with no person ID and nothing picked in the lookup has no
                    ' external record yet, so one is created from the form's fields.
                    If meMode = ModificationMode.ngAddPatient And msPersonID = vbNullString And .SelectedIndex = 0 Then
                        ' Val turns non-numeric text into 0, so an external ID of "0" or "ABC" is
                        ' treated the same as a missing one.
                        If Trim(.ExternalID) = vbNullString Or Val(.ExternalID) = 0 Then
                            .DOB = txtBirthDate.Text
                            .SSN = txtSSN.Text
                            If gcEMPI.UseQrfInd = "Y" Then .PersonNbr = msPersonNbr

                            ' And binds tighter than Or, so this is true either when no external
                            ' ID is stored yet and UseQrfInd is "Y", or whenever UseQrfInd is "N".
                            If msExternalID = vbNullString And gcEMPI.UseQrfInd = "Y" Or gcEMPI.UseQrfInd = "N" Then
                                gcEMPI.FirstName = Trim(txtFirst.Text)
                                gcEMPI.LastName = Trim(txtLast.Text)
                                gcEMPI.Gender = Trim(cboSex.Text)
                                gcEMPI.DOB = Trim(txtBirthDate.Text)
                                gcEMPI.SSN = Trim(txtSSN.Text)
                                gcEMPI.Address1 = Trim(txtAddress1(0).Text)
                                gcEMPI.Address2 = Trim(txtAddress2(0).Text)
                                gcEMPI.AliasName = Trim(txtNickname.Text)
                                gcEMPI.City = Trim(txtCity(0).Text)
                                gcEMPI.ExpiredDate = Trim(txtExpDate.Text)
                                gcEMPI.ExpiredIndicator = chkExpired.Checked
                                gcEMPI.HomePhone = Trim(txtContactPhone(0).Text)
                                gcEMPI.MaritalStatus = Trim(cboMrtlStat.Text)
                                gcEMPI.MiddleName = Trim(txtMiddle.Text)
                                gcEMPI.MothersMaidenName = Trim(txtMothersMaidenName.Text)
                                gcEMPI.Prefix = vbNullString
                                gcEMPI.Suffix = vbNullString
                                gcEMPI.Religion = Trim(cboReligion.Text)
                                gcEMPI.State = Trim(cboState(0).Text)
                                gcEMPI.WorkPhone = Trim(txtContactPhone(1).Text)
                                gcEMPI.Zip = Trim(txtZip(0).Text)
                                ' Only the text values from the form are sent; the code fields are
                                ' cleared so no values from a previous person remain on gcEMPI.
                                gcEMPI.RaceCode = vbNullString
                                gcEMPI.LanguageCode = vbNullString
                                gcEMPI.EthnicityCode = vbNullString
                                gcEMPI.ChurchCode = vbNullString
                                gcEMPI.MaritalStatusCode = vbNullString
                                gcEMPI.ReligionCode = vbNullString

                                ' NGMiniAdd creates the external record and returns its ID;
                                ' keeping it in msExternalID lets a later call with UseQrfInd "Y"
                                ' skip the create and reuse that ID.
                                NewExternalID = gcEMPI.NGMiniAdd(Trim(txtFirst.Text), Trim(txtLast.Text), _
                                                            cboSex.Text, Trim(txtMiddle.Text), vbNullString)
                                msExternalID = NewExternalID
                            Else
                                ' When no new record is created, the ID already held by the form
                                ' is copied onto gcPerson.
                                gcPerson.ExternalID = msExternalID
                            End If
                        End If
                    ElseIf gcODBC.GetPracticePref(PreferenceKeyID.GEN_SaveTempExternalID, False) And meMode = ModificationMode.ngAddPatient And gcPerson.ExternalID = vbNullString Then
                        If Trim(.ExternalID) = vbNullString Or Val(.ExternalID) = 0 Then
                            .DOB = txtBirthDate.Text
                            .SSN = txtSSN.Text
                            If gcEMPI.UseQrfInd = "Y" Then .PersonNbr = msPersonNbr

                            If msExternalID = vbNullString And gcEMPI.UseQrfInd = "Y" Or gcEMPI.UseQrfInd = "N" Then
                                gcEMPI.FirstName = Trim(txtFirst.Text)
                                gcEMPI.LastName = Trim(txtLast.Text)
                                gcEMPI.Gender = Trim(cboSex.Text)
                                gcEMPI.DOB = Trim(txtBirthDate.Text)
                                gcEMPI.SSN = Trim(txtSSN.Text)
                                gcEMPI.Address1 = Trim(txtAddress1(0).Text)
                                gcEMPI.Address2 = Trim(txtAddress2(0).Text)
                                gcEMPI.AliasName = Trim(txtNickname.Text)
                                gcEMPI.City = Trim(txtCity(0).Text)
                                gcEMPI.ExpiredDate = Trim(txtExpDate.Text)
                                gcEMPI.ExpiredIndicator = chkExpired.Checked
                                gcEMPI.HomePhone = Trim(txtContactPhone(0).Text)
                                gcEMPI.MaritalStatus = Trim(cboMrtlStat.Text)
                                gcEMPI.MiddleName = Trim(txtMiddle.Text)
                                gcEMPI.MothersMaidenName = Trim(txtMothersMaidenName.Text)
                                gcEMPI.Prefix = vbNullString
                                gcEMPI.Suffix = vbNullString
                                gcEMPI.Religion = Trim(cboReligion.Text)
                                gcEMPI.State = Trim(cboState(0).Text)
                                gcEMPI.WorkPhone = Trim(txtContactPhone(1).Text)
                                gcEMPI.Zip = Trim(txtZip(0).Text)
                                gcEMPI.RaceCode = vbNullString
                                gcEMPI.LanguageCode = vbNullString
                                gcEMPI.EthnicityCode = vbNullString
                                gcEMPI.ChurchCode = vbNullString
                                gcEMPI.MaritalStatusCode = vbNullString
                                gcEMPI.ReligionCode = vbNullString

                                NewExternalID = gcEMPI.NGMiniAdd(Trim(txtFirst.Text), Trim(txtLast.Text), _
                                                            cboSex.Text, Trim(txtMiddle.Text), vbNullString)
                                ' On this path the new ID goes to gcPerson.ExternalID instead of
                                ' msExternalID.
                                gcPerson.ExternalID = NewExternalID
                            Else
                                gcPerson.ExternalID = msExternalID
                            End If
                        End If
                    End If

                Else
                    ' When this application generates the MRN, or external MPI mode is off for the
                    ' form, the external ID already linked to the person is looked up first.
                    .NGPersonID = msPersonID
                    .GetExternalID()
                    If .ExternalID <> vbNullString Then
                        .GetPerson(.ExternalID)
                        ' The MRN is taken from the external record only when exactly one match
                        ' comes back and this application is not the one generating MRNs.
                        If .Count = 1 And .EPMGenMRNInd <> "Y" Then
                            GetExternalMPIMRN = .ReturnMRN(.SelectedIndex)
                        End If
                    ElseIf meMode = ModificationMode.ngAddPatient Then
                        ' A new patient without a linked external ID gets one only if patient sync
                        ' is on or this application generates the MRN.
                        If (.PatSynchInd = "Y" Or .EPMGenMRNInd = "Y") And (Trim(.ExternalID) = vbNullString Or Val(.ExternalID) = 0) Then

                            If .SelectedIndex = 0 Then
                                .DOB = txtBirthDate.Text
                                .SSN = txtSSN.Text
                                If gcEMPI.UseQrfInd = "Y" Then .PersonNbr = msPersonNbr

                                If msExternalID = vbNullString And gcEMPI.UseQrfInd = "Y" Or gcEMPI.UseQrfInd = "N" Then
                                    If .SelectedIndex = 0 Then
                                        gcEMPI.FirstName = Trim(txtFirst.Text)
                                        gcEMPI.LastName = Trim(txtLast.Text)
                                        gcEMPI.Gender = Trim(cboSex.Text)
                                        gcEMPI.DOB = Trim(txtBirthDate.Text)
                                        gcEMPI.SSN = Trim(txtSSN.Text)
                                        gcEMPI.Address1 = Trim(txtAddress1(0).Text)
                                        gcEMPI.Address2 = Trim(txtAddress2(0).Text)
                                        gcEMPI.AliasName = Trim(txtNickname.Text)
                                        gcEMPI.City = Trim(txtCity(0).Text)
                                        gcEMPI.ExpiredDate = Trim(txtExpDate.Text)
                                        gcEMPI.ExpiredIndicator = chkExpired.Checked
                                        gcEMPI.HomePhone = Trim(txtContactPhone(0).Text)
                                        gcEMPI.MaritalStatus = Trim(cboMrtlStat.Text)
                                        gcEMPI.MiddleName = Trim(txtMiddle.Text)
                                        gcEMPI.MothersMaidenName = Trim(txtMothersMaidenName.Text)
                                        gcEMPI.Prefix = vbNullString
                                        gcEMPI.Suffix = vbNullString
                                        gcEMPI.Religion = Trim(cboReligion.Text)
                                        gcEMPI.State = Trim(cboState(0).Text)
                                        gcEMPI.WorkPhone = Trim(txtContactPhone(1).Text)
                                        gcEMPI.Zip = Trim(txtZip(0).Text)
                                        gcEMPI.RaceCode = vbNullString
                                        gcEMPI.LanguageCode = vbNullString
                                        gcEMPI.EthnicityCode = vbNullString
                                        gcEMPI.ChurchCode = vbNullString
                                        gcEMPI.MaritalStatusCode = vbNullString
                                        gcEMPI.ReligionCode = vbNullString

                                        NewExternalID = gcEMPI.NGMiniAdd(Trim(txtFirst.Text), Trim(txtLast.Text), _
                                                                    cboSex.Text, Trim(txtMiddle.Text), vbNullString)
                                        msExternalID = NewExternalID
                                    End If
                                Else
                                    ' With UseQrfInd "Y" and an external ID already stored, that
                                    ' stored ID is linked instead of creating a new one.
                                    NewExternalID = msExternalID
                                End If
                            End If
                        End If

                        ' On the new-patient path the MRN is settled here, before the link is
                        ' made; if EPMGenMRNInd is "Y" the form's GenMedRecNbr makes it, otherwise
                        ' the MPI's GenerateMRN does.
                        If GetExternalMPIMRN = vbNullString Or GetExternalMPIMRN = "0" Then
                            If .EPMGenMRNInd = "Y" Then
                                GetExternalMPIMRN = GenMedRecNbr()
                            Else
                                GetExternalMPIMRN = .GenerateMRN()
                            End If
                        End If

                        ' The person is linked only when an external ID was created or reused
                        ' above; if it stays empty, no link is made.
                        If NewExternalID <> vbNullString Then
                            .CreatePatientLink(msPersonID, NewExternalID)
                        End If
                    End If
                End If

                ' A final fallback for every path: an empty MRN or "0" is replaced by a generated
                ' one, chosen by EPMGenMRNInd in the same way as above.
                If GetExternalMPIMRN = vbNullString Or GetExternalMPIMRN = "0" Then
                    If .EPMGenMRNInd = "Y" Then
                        GetExternalMPIMRN = GenMedRecNbr()
                    Else
                        GetExternalMPIMRN = .GenerateMRN()
                    End If
                End If

                ' Storing the result on gcEMPI leaves the MRN available to later MPI calls as well
                ' as to the caller.
                .MRN = GetExternalMPIMRN


            End With 'gcEMPI
        End If

        Exit Function


' The error is reported and the function returns whatever MRN it had set before the failure, which
' may be empty.
ErrorHandler:

        gcMisc.MMErrorMsg(Err, TypeName(Me), "GetExternalMPIMRN")
        Exit Function

    End Function

    ''' <summary>
    ''' Opens the person lookup in external MPI search-only mode and returns the index the lookup
    ''' leaves in gcEMPI.SelectedIndex, or -1 when external mode is off.
    ''' </summary>
    Private Function GetExternalMPIPatient() As Integer
        On Error GoTo ErrorHandler

        GetExternalMPIPatient = -1
        If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal Then
            ' Using disposes the lookup form once Go returns, so the result is read from gcEMPI
            ' and not from the form.
            Using frmPL As New frmPersonLookup
                With frmPL
                    .myMode = SearchMode.ngSearchExternalMPI
                    .SearchOnly = True
                    .Go()

                End With

            End Using

            GetExternalMPIPatient = gcEMPI.SelectedIndex
        End If

        Exit Function

' The -1 set at the start is still returned if any step after it fails.
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GetExternalMPIPatient")
        Exit Function

    End Function

    ''' <summary>
    ''' Writes sHOHPersonID into head_of_household_id on the patient row of the practice that
    ''' matches msPersonID, and returns True only when the update reports success.
    ''' </summary>
    Private Function SetNewHOH(ByRef sHOHPersonID As String) As Boolean
        'Purpose: sets all members of household to have new HOH person_id

        Dim Status As Integer


        ' Starts as False so a failed update, or any status other than -1, reports failure.
        SetNewHOH = False

        ' Init clears what earlier queries left on the shared mcTrans; Columns is emptied because
        ' this update sends its value through VarColumns and Vars.
        With mcTrans
            .Init()
            .Trans = "UPDATE"
            .Columns = Nothing
            .Table = "patient"
            ' Only the row of the form's own person, msPersonID, matches this filter; quotes in
            ' that ID are doubled as in the other queries.
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and person_id = '" & Replace(msPersonID, "'", "''") & "'"
            .VarColumns = "head_of_household_id"
            .Vars(1) = sHOHPersonID
            .VarFormat(1) = TransTypeFormat.ColumnDataFormat_Z
        End With
        'Update the data
        Status = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))

        ' gcMisc.Process returns -1 on success, and this check relies on that convention.
        If Status = -1 Then SetNewHOH = True

    End Function

#End Region

End Class
