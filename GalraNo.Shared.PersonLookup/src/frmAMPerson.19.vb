' Drives the context menus and follow-up actions for a person's patient-provider entries, patient
' status designations, employers and external links on the person maintenance form. Each menu
' method builds a New/Open/Delete popup. Open and Delete are enabled only with a selected row, and
' for patient-provider entries also need module permissions; the chosen item number (1–3) then
' picks an edit, delete or new-entry path. New and edit paths set up a system forms object with a
' mode, key ids and a display form, run it, then reload the affected list. Deletes build a DELETE
' on the shared mcTrans object, log a PHI event on success and reload. DuplicatePerson runs a
' medical record number check, then a stored-procedure duplicate check through a dialog that can
' switch the form onto an existing person.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.[Shared].ExternalMpi
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.UI

Partial Friend Class frmAMPerson
    Inherits NGEPMBaseForm

#Region "Vars"


#End Region

    ''' <summary>
    ''' Shows the patient-provider menu at the caller control when one is given, otherwise at the
    ''' default popup location. On an unsaved person, New first validates, duplicate-checks and
    ''' inserts the person, so that msPersonID is filled before the patient-provider form is opened
    ''' with it as AltKeyID.
    ''' </summary>
    Private Sub PatProvMenu(Optional ByRef oCaller As Object = Nothing)
        '' core pat prov menu
        Dim bCancel As Boolean
        Dim iQuery As Short
        Dim oPatProvMenu As New MITAREXPopupMenuList
        Dim oLocalSysForms As New MITAREXSystemForms(gcMisc, gcODBC, gcSecurity, gcPlaybook, gcEventsSettings, gcODBC.SourceApp)
        ' From here on, any runtime error goes to ErrorHandler, which reports it and then runs the
        ' lblExit cleanup.
        On Error GoTo ErrorHandler

        With oPatProvMenu
            .AddItem("&New...", 0, True, gcSecurity.CheckModuleAddAccess(PermPosModule.PatientsProviders))
            ' VB's And does not short-circuit, so the permission call runs even when no row is
            ' selected; the item is enabled only when both a row is selected and update access is
            ' granted.
            .AddItem("&Open...", 0, True, lstPatProv.ListIndex > -1 And gcSecurity.CheckModuleUpdateAccess(PermPosModule.PatientsProviders))
            .AddItem("&Delete", 0, True, lstPatProv.ListIndex > -1 And gcSecurity.CheckModuleDeleteAccess(PermPosModule.PatientsProviders))
            ' The returned index matches the order of the AddItem calls (1 New, 2 Open, 3 Delete);
            ' any other value matches no Case and nothing happens.
            If oCaller Is Nothing Then
                iQuery = .PopupMenu()
            Else
                iQuery = .PopupMenu(oControl:=oCaller)
            End If
        End With
        oPatProvMenu.Destroy()

        Select Case iQuery
            Case 1
                '' new pat prov
                '' if in add mode and not added yet, have to insert then go to system forms
                '' do not go to pat prov maint if cancelled or dupe
                If (meMode = ModificationMode.ngAddPerson Or meMode = ModificationMode.ngAddPatient Or meMode = ModificationMode.ngUpdateRelationship Or meMode = ModificationMode.ngUpdateApptSched) And msPersonID = vbNullString Then
                    '' PFSCL 33- Display Validation Alert When Sex Of The Person Is Not Selected And While Inserting
                    If ValidateData((True), False) Then
                        ' Reset before the call because DuplicatePerson sets it ByRef only on the
                        ' paths where the user aborts.
                        bCancel = False
                        ' True means the user picked an existing person (msPersonID and meMode
                        ' have been switched) or a duplicate medical record number blocked the
                        ' save, so the form reloads and no patient-provider form opens; a
                        ' cancelled check falls through with nothing done.
                        If DuplicatePerson(bCancel) Then
                            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                            ReloadPersonMaint()
                            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        ElseIf Not bCancel Then
                            ' The patient-provider form opens only after a successful insert,
                            ' because the new person id is its AltKeyID.
                            If InsertPerson() Then
                                With oLocalSysForms
                                    InitPass(oLocalSysForms)
                                    .Mode = .mmModeNew
                                    .AltKeyID = msPersonID
                                    .DisplayForm = .ModePatientProvider
                                    .Go()
                                    ' The list is reloaded only when the form reports status
                                    ' "3011"; any other status leaves the grid as it was.
                                    If .StatusPatProv = "3011" Then
                                        LoadPatientProviderList(msPersonID, True)
                                    End If
                                End With
                            End If
                        End If
                    End If
                Else
                    ' Reached when the mode is not one of the four add modes or the person already
                    ' has an id, so no insert is needed first.
                    With oLocalSysForms
                        InitPass(oLocalSysForms)
                        .Mode = .mmModeNew
                        .AltKeyID = msPersonID
                        .DisplayForm = .ModePatientProvider
                        .Go()
                        If .StatusPatProv = "3011" Then
                            LoadPatientProviderList(msPersonID, True)
                        End If
                    End With
                End If
            Case 2
                '' modify
                EditPatProv(CShort(mclstPatProv.ListIndex))
            Case 3
                '' delete. later in delete procedure
                DeletePatProv(CShort(mclstPatProv.ListIndex))
        End Select
lblExit:
        oPatProvMenu = Nothing
        oLocalSysForms = Nothing
        Exit Sub
ErrorHandler:
        ' Reports the error with the form's type name and this method's name, then jumps back to
        ' lblExit to release the menu and system forms objects.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "PatProvMenu")
        GoTo lblExit
    End Sub

    ''' <summary>
    ''' Opens the selected status designation: column 0 of the row holds its id (KeyID) and the
    ''' person id is the AltKeyID. The list is reloaded after the form closes whatever status it
    ''' returns.
    ''' </summary>
    Private Sub EditPatStatusDesignation(ByRef iRow As Short)
        '' edit a pat status
        Dim oLocalSysForms As New MITAREXSystemForms(gcMisc, gcODBC, gcSecurity, gcPlaybook, gcEventsSettings, gcODBC.SourceApp)
        With oLocalSysForms
            InitPass(oLocalSysForms)
            .Mode = .mmModeOpen
            .KeyID = mclsPatStatusDesignation.TextMatrix(iRow, 0)
            .AltKeyID = msPersonID
            .DisplayForm = .ModePatientStatusDesignation
            .Go()
            LoadPatientStatusDesignationList(msPersonID, True)
        End With
        oLocalSysForms = Nothing
    End Sub

    ''' <summary>
    ''' Deletes one status designation row after confirmation. DefaultButton2 makes Cancel the
    ''' default button, and only a Cancel answer stops the delete.
    ''' </summary>
    Private Sub DeletePatStatusDesignation(ByRef iRow As Short)
        Dim iAnswer As Short
        Dim oTrans() As Object = Nothing                '' transaction object array

        If gcMisc.ShowMessageBox("Confirm permanent delete of this Patient Status Designation?", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2, "") = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        '' delete patient status designation
        With mcTrans
            .Init()
            .Trans = "DELETE"
            .Columns = vbNullString
            .Table = "patient_status_designation"
            ' The delete is limited to the current practice and to the id in column 0 of the given
            ' row.
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and pat_status_designation_id = '" & Me.mclsPatStatusDesignation.TextMatrix(iRow, 0) & "'"
        End With
        iAnswer = gcMisc.Process(gcODBC.DBTransSingle(oTrans, mcTrans))
        ' Only a Process result of -1 leads to logging and reload. The log text joins the trimmed
        ' description (column 1) and the effective date (column 2) of the row being deleted.
        If iAnswer = -1 Then
            '' log event for deleting a patient status designation
            LogPHISigEvents(Trim(Me.mclsPatStatusDesignation.TextMatrix(iRow, 1)) & "  ; Effective Date : " & Me.mclsPatStatusDesignation.TextMatrix(iRow, 2), String.Empty, "Patient Status Designation Deleted", msPersonID)
            '' reload patient status designation
            LoadPatientStatusDesignationList(msPersonID, True)
        End If
        oTrans = Nothing
    End Sub

    ''' <summary>
    ''' Clears the grid, then fills it directly through DBTransMulti with the person's designations
    ''' in the current practice. Each id is joined to its code-table description, newest effective
    ''' date first. The column order (id, description, eff date, exp date) is what the edit and
    ''' delete methods read by index 0, 1 and 2.
    ''' </summary>
    Private Sub LoadPatientStatusDesignationList(ByRef sPersonID As String, ByRef bAllProviders As Boolean)
        '' get patient status designation list for this person
        Dim oExecQuery As New MITAREXTransType
        Dim iNumCols As Short
        Dim iResult As Short
        Dim iLastRow As Integer
        Dim sActiveOnly, sConcat As String
        Dim oTrans() As MITAREXTransTSType = Nothing
        Dim sProvAr(,) As String = Nothing
        Dim sCodeListFile(,) As String = Nothing

        sActiveOnly = String.Empty
        sConcat = String.Empty

        mclsPatStatusDesignation.Clear()

        With oExecQuery
            .Init()
            .Trans = "Select"
            .Table = "code_tables ctb INNER JOIN patient_status_designation psd ON (ctb.code = psd.code)"
            .Columns = "psd.pat_status_designation_id,ctb.description, psd.eff_date, psd.exp_date"

            .Where = "where psd.person_id = '" & sPersonID & "' and psd.practice_id = '" & gcMisc.PracticeID & "' and ctb.code_type = 'pat_status_designation' "

            '' order by effective date descending
            .OrderBy = " order by psd.eff_date desc"

            ' FormatCol numbers columns from 1, so columns 3 and 4 are eff_date and exp_date, both
            ' formatted as 8-character dates.
            .FormatCol(3) = TransTypeFormat.Date_8
            .FormatCol(4) = TransTypeFormat.Date_8


        End With


        iResult = gcMisc.Process(gcODBC.DBTransMulti(Me.mclsPatStatusDesignation, oExecQuery, iNumCols, iLastRow))
        oExecQuery = Nothing
        oTrans = Nothing
    End Sub

    ''' <summary>
    ''' New is enabled only once the person has an id, since the new entry is keyed to it. Open and
    ''' Delete need a selected row and a non-empty list. The count and row are read before the error
    ''' handler is set.
    ''' </summary>
    Private Sub PatStatusDesignationMenu(Optional ByRef oCaller As Object = Nothing)
        '' core pat status designation menu
        Dim iQuery As Short
        Dim iResult As Integer
        Dim iPatStatusDesigRow As Short
        Dim oPatStatusDesignationMenu As New MITAREXPopupMenuList
        Dim oLocalSysForms As New MITAREXSystemForms(gcMisc, gcODBC, gcSecurity, gcPlaybook, gcEventsSettings, gcODBC.SourceApp)

        iResult = mclsPatStatusDesignation.ListCount
        iPatStatusDesigRow = CShort(mclsPatStatusDesignation.ListIndex)

        On Error GoTo ErrorHandler

        With oPatStatusDesignationMenu
            .AddItem("&New...", 0, True, Len(msPersonID) > 0)
            .AddItem("&Open...", 0, True, ((iPatStatusDesigRow > -1) And iResult > 0))
            .AddItem("&Delete", 0, True, ((iPatStatusDesigRow > -1) And iResult > 0))

            If oCaller Is Nothing Then
                iQuery = .PopupMenu()
            Else
                iQuery = .PopupMenu(oControl:=oCaller)
            End If
        End With
        oPatStatusDesignationMenu.Destroy()

        Select Case iQuery
            ' A new entry always triggers a reload of the list, whatever the system form's
            ' outcome.
            Case 1
                '' new pat status designation entry
                With oLocalSysForms
                    InitPass(oLocalSysForms)
                    .Mode = .mmModeNew
                    .AltKeyID = msPersonID
                    .DisplayForm = .ModePatientStatusDesignation
                    .Go()
                    LoadPatientStatusDesignationList(msPersonID, True)
                End With
            Case 2
                '' modify pat status designation
                EditPatStatusDesignation(CShort(mclsPatStatusDesignation.ListIndex))
            Case 3
                '' delete. later in delete procedure
                DeletePatStatusDesignation(CShort(mclsPatStatusDesignation.ListIndex))
        End Select
lblExit:
        oPatStatusDesignationMenu = Nothing
        oLocalSysForms = Nothing
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "PatStatusDesignationMenu")
        GoTo lblExit
    End Sub

    ''' <summary>
    ''' Opens the employer lookup in add-person mode for this person. Only when it reports ngAdd is
    ''' the event logged with the trimmed employer name and both the employer list and the
    ''' enterprise history refreshed.
    ''' </summary>
    Private Sub AddEmployer()
        '' add a employer
        Dim frmEmployerLookupForm As New frmEmployerLookup()

        With frmEmployerLookupForm
            .Mode = EmployerLookupSearchMode.ngAddPerson
            .PersonID = msPersonID
            .Go()
            If .Status = LookupSearchStatus.ngAdd Then
                LogPHISigEvents(Nothing, Trim(.EmployerName), "Employer Added", msPersonID)
                GetEmployers()
                GetEnterpriseHistory()
            End If
        End With
        ' The lookup form is both closed and disposed, since it was created here.
        frmEmployerLookupForm.Close()
        frmEmployerLookupForm.Dispose()
    End Sub

    ''' <summary>
    ''' Returns True when the save should not go on as a new record: either a duplicate medical
    ''' record number was found, or the user picked an existing person in the dialog. bCancel is set
    ''' to True when the user aborts. For example, an OK on the potential-duplicate confirmation
    ''' returns False with bCancel False and sets mbIgnoreDupe.
    ''' </summary>
    Private Function DuplicatePerson(ByRef bCancel As Boolean) As Boolean

        Dim sSSN As String = String.Empty                        ''  string for social security number
        Dim oExecSP As New MITAREXTransType                       ''  transaction object
        Dim iResult As Short                                     ''  result
        Dim sDupeDemoCheck As String = String.Empty              ''  flag for duplicate demograhics
        Dim sDupeSSNCheck As String = String.Empty               ''  flag for duplicate SSN
        Dim sInputParm As String = String.Empty                          ''  input parameter
        Dim sInputParm2 As String = String.Empty                          ''  input parameter 2
        Dim sInputParm3 As String = String.Empty                          ''  input parameter 3
        Dim sDupeCheckBirthdate As String = String.Empty         ''  duplicate birthdate
        Dim sParm5 As String = String.Empty                      ''  parameter 5

        Dim aar(,) As String = Nothing                           ''  return array
        Dim bDupeFound As Boolean

        On Error GoTo ErrorHandler
        aar = Nothing
        bDupeFound = False
        bCancel = False
        ' Cleared on every call so that only a consumer-mode pick made in this call sets it.
        mbPrevEMPIDupeProb = False

        '' medical record check
        If txtMedRec.Text <> vbNullString And txtMedRec.Visible = True And (meMode = ModificationMode.ngAddPatient Or meMode = ModificationMode.ngUpdatePatient) Then
            '' check for same medical record numer
            With oExecSP
                .Init()
                .Trans = "Select"
                .Columns = "med_rec_nbr"
                .Table = "patient"
                ' Excluding the current person_id keeps a person from matching their own medical
                ' record number when an existing patient is saved again; the typed text is trimmed
                ' and its single quotes escaped.
                .Where = "where (practice_id = '" & gcMisc.PracticeID & "' and med_rec_nbr = '" & gcODBC.DBCheckSingleQuotes(Trim(txtMedRec.Text)) & "' and person_id <> '" & msPersonID & "')"
            End With
            iResult = gcMisc.Process(gcODBC.DBLoadArray(oExecSP, aar, miNumCols, mlNumRows))
            ' Any matching row stops the check with a message and returns True without opening the
            ' dialog.
            If mlNumRows > 0 Then
                iResult = gcMisc.ShowMessageBox("Duplicate Medical Record Number!  Please use another Medical Record Number.", MsgBoxStyle.Information)
                bDupeFound = True
                GoTo lblExit
            End If
        End If

        '' SSN check
        If Trim(txtSSN.Text) <> vbNullString And gcODBC.GetPracticePref(PreferenceKeyID.ngPcIDCheckForDuplicates) = "Y" Then
            sDupeSSNCheck = "1"                         '' need pk num - phys for exec sp
            sSSN = gcODBC.DBCheckSingleQuotes(txtSSN.Text)
            sParm5 = CStr(gcODBC.GetPracticePref(PreferenceKeyID.ngPcIDSSNtoEXpage))
            ' The preference is turned into "1" or "0" because the procedure takes these flags as
            ' strings.
            sInputParm3 = CStr(IIf(gcODBC.GetPracticePref(PreferenceKeyID.ngPcIDSSNAllToEXpage), "1", "0"))
        Else
            sDupeSSNCheck = "0"                         '' does not need pk num - phys for exec query
        End If

        '' demographic check
        If txtLast.Text <> vbNullString And cboSex.ListIndex <> -1 And IsDate(txtBirthDate.Text) And gcODBC.GetPracticePref(PreferenceKeyID.ngPcIDDemogSameSSN).ToString = "Y" Then


            ' The demographic check needs a last name, a chosen sex, a valid birth date and the
            ' practice preference set to "Y"; otherwise its parameters stay empty and the flag is
            ' "0".
            sDupeDemoCheck = "1"                        ' set demographic dupe flag
            sInputParm = gcODBC.DBCheckSingleQuotes(txtLast.Text)
            sDupeCheckBirthdate = gcODBC.DBFormat(txtBirthDate.Text, TransTypeFormat.Date_8)
            ' The sex value passed on is column 1 of the selected combo entry.
            sInputParm2 = CStr(gcMisc.MMGetCurrentComboValue(cboSex, 1, cboSex.ListIndex))

        Else
            '' demographic check not checked
            sDupeDemoCheck = "0"                        '' flag for demographic
        End If

        With oExecSP
            .Init()
            ' All eleven parameters are always sent; the ones for a disabled check keep their
            ' empty-string defaults and the procedure gets the matching flag as "0".
            .Procedure.ProcedureName = "ng_check_for_dupe_person"
            .Procedure.AddParmVar("pi_enterprise_id", gcMisc.EnterpriseID)
            .Procedure.AddParmVar("pi_practice_id", gcMisc.PracticeID)
            .Procedure.AddParmVar("pi_check_dupe_demo", sDupeDemoCheck)
            .Procedure.AddParmVar("pi_check_dupe_ssn", sDupeSSNCheck)
            .Procedure.AddParmVar("pi_person_id", msPersonID)
            .Procedure.AddParmVar("pi_exclude_ssn_all", sInputParm3)
            .Procedure.AddParmVar("pi_ssn", sSSN)
            .Procedure.AddParmVar("pi_exclude_ssn", sParm5)

            .Procedure.AddParmVar("pi_last_name", sInputParm)
            .Procedure.AddParmVar("pi_sex", sInputParm2)
            .Procedure.AddParmVar("pi_birthdate", sDupeCheckBirthdate)

            ' These format the result columns the dialog shows: column 1 blank, column 4 decoded
            ' through the ct_sex code list, column 5 as a date and column 6 as a boolean.
            .FormatCol(2) = TransTypeFormat.Char_16
            .FormatCol(3) = TransTypeFormat.String_63
            .CodeListFile(4) = "ct_sex"
            .FormatCol(5) = TransTypeFormat.Date_8
            .FormatCol(6) = TransTypeFormat.EPM_Boolean
            .BlankCol = 1
        End With

        ' Cleared so an override name from an earlier call cannot carry into this one.
        msOverrideDupePersonName = Nothing

        Dim bAddingPersonFlag As Boolean = False
        '' TFS #49217 -- Split the functionality(and views) of modify vs add for the dupe checker.
        If String.IsNullOrEmpty(msPersonID) Then
            ' An empty person id means a new record, which opens the dialog in its New mode rather
            ' than Modify.
            bAddingPersonFlag = True
        End If
        ' Using disposes the dialog on every way out of the block, including the GoTo lblExit
        ' below.
        Using frmDupe As New frmDupePerson
            frmDupe.TransObject = oExecSP
            frmDupe.Mode = CInt(IIf(bAddingPersonFlag, frmDupePerson.DupePersonMode.ngDupePersonNew, frmDupePerson.DupePersonMode.ngDupePersonModify))
            frmDupe.Go()


            ' Status 3011 switches the form onto the chosen person: its id replaces msPersonID,
            ' and the add modes become the matching update modes.
            If frmDupe.Status = 3011 Then
                mbExternalMPIMode = False
                msPersonID = frmDupe.PersonID
                If meMode = ModificationMode.ngAddPerson Then
                    meMode = ModificationMode.ngUpdatePerson
                ElseIf meMode = ModificationMode.ngAddPatient Then
                    meMode = ModificationMode.ngUpdatePatient
                End If
                bDupeFound = True
                ' In MPI consumer mode, picking an existing record is also marked in
                ' mbPrevEMPIDupeProb.
                If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIConsumer Then
                    ''Dupe is incurred by combined records 
                    mbPrevEMPIDupeProb = True
                End If
            ElseIf frmDupe.Status = 3006 Then
                ' Status 3006 keeps the current record. When adding without the override
                ' permission and with no override name, the save is cancelled at once; otherwise a
                ' mode-specific OK/Cancel confirmation decides.
                iResult = -1
                msOverrideDupePersonName = frmDupe.OverrideDupePersonName
                '' TFS #49217-- if doing patient search(aka new patient adding) and dupe override is null then user clicked "Add New Instead", and cannot continue. Cancel the save.
                If (bAddingPersonFlag And (Not gcSecurity.CheckOperation(PermPosOperation.OverrideDuplicatePatient)) AndAlso (msOverrideDupePersonName = String.Empty)) Then
                    bCancel = True
                    GoTo lblExit
                End If
                bDupeFound = False
                If meMode = ModificationMode.ngAddPatient Then
                    iResult = gcMisc.ShowMessageBox("Confirm the addition of a potential duplicate patient record?", CInt(MsgBoxStyle.Question Or MsgBoxStyle.OkCancel), "")
                ElseIf meMode = ModificationMode.ngAddPerson Then
                    iResult = gcMisc.ShowMessageBox("Confirm the addition of a potential duplicate person record?", CInt(MsgBoxStyle.Question Or MsgBoxStyle.OkCancel), "")
                ElseIf meMode = ModificationMode.ngUpdatePerson Then
                    iResult = gcMisc.ShowMessageBox("Confirm the modifications that have resulted in a potential duplicate person record?", CInt(MsgBoxStyle.Question Or MsgBoxStyle.OkCancel), "")
                Else
                    iResult = gcMisc.ShowMessageBox("Confirm the changes that have resulted in a potential duplicate patient/person record?", CInt(MsgBoxStyle.Question Or MsgBoxStyle.OkCancel), "")
                End If
                ' Cancel sets bCancel; OK sets mbIgnoreDupe. Either way the result stays False, so
                ' the caller goes on only when bCancel is False.
                If iResult = MsgBoxResult.Cancel Then
                    bCancel = True
                ElseIf iResult = MsgBoxResult.Ok Then
                    mbIgnoreDupe = True
                End If
            End If
        End Using
lblExit:
        oExecSP = Nothing
        ' The result is set here so that every path, including the error handler, returns the
        ' bDupeFound value reached so far.
        DuplicatePerson = bDupeFound
        Exit Function
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "DuplicatePerson")
        GoTo lblExit
    End Function

    ''' <summary>
    ''' Opens the selected external link in open mode. The person id is the key, and columns 2 and 1
    ''' of the selected row are the two alternate keys for the person_external_xref external_id
    ''' source. The external list is reloaded after the form closes.
    ''' </summary>
    Private Sub OpenPersonIntLink()
        '' open external link
        Dim oLocalSysForms As New MITAREXSystemForms(gcMisc, gcODBC, gcSecurity, gcPlaybook, gcEventsSettings, gcODBC.SourceApp)
        With oLocalSysForms
            .DisplayForm = .ModeIntLink
            .Mode = .mmModeOpen
            .KeyID = msPersonID
            .AltKeyID = lstExternal.CellText(lstExternal.ListIndex, 2)
            .AltKeyID2 = lstExternal.CellText(lstExternal.ListIndex, 1)
            .SourceType = "person_external_xref"
            .SourceColumn = "external_id"
            .Go()
            LoadExternal()
        End With
        oLocalSysForms = Nothing
    End Sub

    ''' <summary>
    ''' Opens the selected employer (id from column 0) in update mode for this person, and refreshes
    ''' the employer list only when the form reports status 3011.
    ''' </summary>
    Private Sub OpenEmployer()
        '' open a employer
        Dim frmAMEmployerForm As New frmAMEmployer
        With frmAMEmployerForm
            .PersonID = msPersonID
            .EmployerID = mclstEmployers.TextMatrix(mclstEmployers.ListIndex, 0)
            .Mode = frmAMEmployer.EmployerModificationMode.ngUpdateEmployer
            .Go()
            If .Status = 3011 Then
                GetEmployers()
            End If
        End With
        frmAMEmployerForm.Dispose()
    End Sub

    ''' <summary>
    ''' Removes the person-to-employer link for the selected row; this method asks for no
    ''' confirmation. The event is logged only on a Process result of -1, but both lists are
    ''' refreshed whatever the result.
    ''' </summary>
    Private Sub DeleteEmployer()
        '' delete a employer
        Dim iAnswer As Short

        '' delete practice employers
        With mcTrans
            .Init()
            .Trans = "Delete"
            .Table = "person_employers"
            ' Only the person_employers link row for this person and the selected employer id
            ' (column 0) is targeted.
            .Where = "Where person_id = '" & msPersonID & "' and employer_id = '" & mclstEmployers.TextMatrix(mclstEmployers.ListIndex, 0) & "'"
        End With
        iAnswer = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans))
        If iAnswer = -1 Then
            '' log event for deleting an employer
            LogPHISigEvents(Nothing, Trim(mclstEmployers.TextMatrix(mclstEmployers.ListIndex, 1)), "Employer Deleted", msPersonID)
        End If
        GetEmployers()
        GetEnterpriseHistory()
    End Sub

End Class
