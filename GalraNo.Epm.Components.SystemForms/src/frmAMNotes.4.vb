Option Strict Off
Option Explicit On

Imports GalraNo.Data
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI

Partial Friend Class frmAMNotes
    Inherits NGEPMBaseForm

    Private Sub SQL(ByRef iType As Short)
        Dim iAcctCols As Short
        Dim lAcctRows As Integer
        Dim arrAccounts(,) As String
        Dim arrProviders(,) As String
        Dim timeData As New ServerDateTime()
        Dim iNum As Short
        Dim iRetValue As Short
        Dim journalEncounterId As Integer = 0
        Dim acctId As String = String.Empty

        arrAccounts = Nothing

        On Error GoTo SQL_Error

        If TimeZoneDbHelper.TimeZonesEnabled Then
            journalEncounterId = timeData.ReferenceId
        End If

        timeData = Nothing

        arrProviders = Nothing

        Select Case iType
            Case 1
                With mcTrans 'Setup for SELECT
                    .Init()
                    .Table = "encounter_notes"
                    .Columns = "subject"
                End With
                moTrans(1) = Me.txtSubjectBox
                iRetValue = mcMisc.Process(mcODBC.DBSetMaxLengths(moTrans, mcTrans))
            Case 2
                With mcTrans            'Setup for SELECT
                    .Init()
                    .Trans = "Select"
                    .Table = "encounter_notes"
                    .Columns = "subject, create_timestamp, create_timestamp, create_timestamp_tz, modify_timestamp, modify_timestamp, modify_timestamp_tz, created_by, modified_by"
                    .VarColumns = "create_timestamp"
                    .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and enc_id = '" & msEncounterID & "' and create_timestamp = " + mcODBC.GetDBConvert("'" + msCreateDate + "'", "timestamp", "YYYY-MM-DD HH24:MI:SS FF3")
                End With
                moTrans(1) = Me.txtSubjectBox
                moTrans(2) = Me.lblInfo4
                mcTrans.FormatCol(2) = TransTypeFormat.mmFormatDate
                moTrans(3) = Me.lblInfo5
                mcTrans.FormatCol(3) = TransTypeFormat.mmFormatDateTimeTimeTZ
                moTrans(4) = Me.lblInfo10
                mcTrans.FormatCol(4) = TransTypeFormat.mmFormatDate
                moTrans(5) = Me.lblInfo11
                mcTrans.FormatCol(5) = TransTypeFormat.mmFormatDateTimeTimeTZ
                moTrans(6) = Me.lblInfo3
                mcTrans.CodeListFile(6) = "mf_user_mstr,first_name,mi,last_name,user_id"
                mcTrans.CodeListFileFormat(6) = TransTypeFormat.mmFormatFullName
                moTrans(7) = Me.lblInfo9
                mcTrans.CodeListFile(7) = "mf_user_mstr,first_name,mi,last_name,user_id"
                mcTrans.CodeListFileFormat(7) = TransTypeFormat.mmFormatFullName
                iRetValue = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                If mcTrans.Vars(1) = vbNullString Then
                    'Int. Check
                    mcMisc.ShowMessageBox("Database Integrity Issue: The encounter note was not found." + vbNewLine + vbNewLine + "Encounter note createdate = " & msCreateDate, MsgBoxStyle.Critical, "")
                    cmdOK.Enabled = False
                    cmdDelete.Enabled = False
                End If
                mcTrans.Columns = "description,textdata"
                mcTrans.VarColumns = vbNullString
                iRetValue = mcMisc.Process(mcODBC.DBTransText(txtNoteEntry, mcTrans))
                MMClipTextLabel()
            Case 4
                With mcTrans 'Setup for INSERT
                    .Init()
                    .Trans = "Insert"
                    .Table = "encounter_notes"
                    .Columns = "subject"
                    .VarColumns = "practice_id, person_id, enc_id, create_timestamp, create_timestamp_tz, modify_timestamp_tz"
                    moTrans(1) = Me.txtSubjectBox
                    'use practice id instead of machine name below
                    .Vars(1) = mcMisc.PracticeID 'set to wherever
                    .Vars(2) = msPersonID 'set to wherever
                    .Vars(3) = msEncounterID 'Blank signifies General Note
                    msCreateDate = mcODBC.DBGetDateTime("FULL")
                    .Vars(4) = msCreateDate
                    .VarFormat(4) = TransTypeFormat.mmFormatDateTimeDateTimeTZ
                    .Signature = SignatureFormat.mmSigPartial
                    .Vars(5) = journalEncounterId
                    .Vars(6) = journalEncounterId
                End With
                iRetValue = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                With mcTrans 'Setup for UPDATE
                    .Trans = "Update"
                    .Timestamp = Nothing
                    .Columns = "description, textdata"
                    .VarColumns = Nothing
                    .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and enc_id = '" & msEncounterID & "' and create_timestamp = " + mcODBC.GetDBConvert("'" + msCreateDate + "'", "timestamp", "YYYY-MM-DD HH24:MI:SS FF3")
                    .Signature = SignatureFormat.mmSigNone
                End With
                iRetValue = mcMisc.Process(mcODBC.DBTransText(txtNoteEntry, mcTrans))
            Case 6
                With mcTrans 'Setup for DELETE
                    .Init()
                    .Trans = "UPDATE"
                    .Table = "encounter_notes"
                    .Columns = "subject"
                    .VarColumns = "modify_timestamp_tz"
                    .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and enc_id = '" & msEncounterID & "' and create_timestamp = " + mcODBC.GetDBConvert("'" + msCreateDate + "'", "timestamp", "YYYY-MM-DD HH24:MI:SS FF3")
                    moTrans(1) = Me.txtSubjectBox
                    .Signature = SignatureFormat.mmSigPartial
                    .Vars(1) = journalEncounterId
                End With
                iRetValue = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                With mcTrans 'Setup for UPDATE
                    .Columns = "description, textdata"
                    .Timestamp = Nothing
                    .VarColumns = Nothing
                    .Signature = SignatureFormat.mmSigNone
                End With
                iRetValue = mcMisc.Process(mcODBC.DBTransText(txtNoteEntry, mcTrans))
            Case 3
                With mcTrans 'Setup for SELECT
                    .Init()
                    .Trans = "Select"
                    .Table = "notes"
                    .Columns = "description, create_timestamp, create_timestamp, create_timestamp_tz, modify_timestamp, modify_timestamp, modify_timestamp_tz, created_by, modified_by"
                    .VarColumns = "create_timestamp"
                    If UCase(msFolder) = UCase(mcMisc.NotesClinical) Then
                        .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and note_id = '" & msNoteID & "' and (folder_id = '" & msFolder & "' or folder_id = 'CLINICAL')  and person_id = '" & msPersonID & "'"
                    Else
                        .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and note_id = '" & msNoteID & "' and folder_id = '" & msFolder & "'  and person_id = '" & msPersonID & "'"
                    End If

                End With
                moTrans(1) = Me.txtSubjectBox
                moTrans(2) = Me.lblInfo4
                mcTrans.FormatCol(2) = TransTypeFormat.mmFormatDate
                moTrans(3) = Me.lblInfo5
                mcTrans.FormatCol(3) = TransTypeFormat.mmFormatDateTimeTimeTZ
                moTrans(4) = Me.lblInfo10
                mcTrans.FormatCol(4) = TransTypeFormat.mmFormatDate
                moTrans(5) = Me.lblInfo11
                mcTrans.FormatCol(5) = TransTypeFormat.mmFormatDateTimeTimeTZ
                moTrans(6) = Me.lblInfo3
                mcTrans.CodeListFile(6) = "mf_user_mstr,first_name,mi,last_name,user_id"
                mcTrans.CodeListFileFormat(6) = TransTypeFormat.mmFormatFullName
                moTrans(7) = Me.lblInfo9
                mcTrans.CodeListFile(7) = "mf_user_mstr,first_name,mi,last_name,user_id"
                mcTrans.CodeListFileFormat(7) = TransTypeFormat.mmFormatFullName
                iRetValue = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                If mcTrans.Vars(1) = vbNullString Then
                    'Int. Check
                    mcMisc.ShowMessageBox("Database Integrity Issue: The encounter note was not found." + vbNewLine + vbNewLine + "Encounter note createdate = " & msCreateDate, MsgBoxStyle.Critical, "")
                    cmdOK.Enabled = False
                    cmdDelete.Enabled = False
                End If
                mcTrans.Columns = "note,textdata"
                mcTrans.VarColumns = vbNullString
                iRetValue = mcMisc.Process(mcODBC.DBTransText(txtNoteEntry, mcTrans))
                MMClipTextLabel()
            Case 22
                With mcTrans            'Setup for SELECT
                    .Init()
                    .Trans = "Select"
                    .Table = "notes"
                    .Columns = "description, create_timestamp, create_timestamp, create_timestamp_tz, modify_timestamp, modify_timestamp, modify_timestamp_tz, created_by, modified_by,document_id,page_id"
                    .VarColumns = "create_timestamp"
                    If UCase(msFolder) = "DOCNOTES" Then
                        .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and note_id = '" & msNoteID & "' and folder_id = '" & msFolder & "'  and document_id = '" & msDocID & "'"
                    Else
                        .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and note_id = '" & msNoteID & "' and folder_id = '" & msFolder & "'  and document_id = '" & msDocID & "'  and page_id='" & msPageID & "'"
                    End If


                End With
                moTrans(1) = Me.txtSubjectBox
                moTrans(2) = Me.lblInfo4
                mcTrans.FormatCol(2) = TransTypeFormat.mmFormatDate
                moTrans(3) = Me.lblInfo5
                mcTrans.FormatCol(3) = TransTypeFormat.mmFormatDateTimeTimeTZ
                moTrans(4) = Me.lblInfo10
                mcTrans.FormatCol(4) = TransTypeFormat.mmFormatDate
                moTrans(5) = Me.lblInfo11
                mcTrans.FormatCol(5) = TransTypeFormat.mmFormatDateTimeTimeTZ
                moTrans(6) = Me.lblInfo3
                mcTrans.CodeListFile(6) = "mf_user_mstr,first_name,mi,last_name,user_id"
                mcTrans.CodeListFileFormat(6) = TransTypeFormat.mmFormatFullName
                moTrans(7) = Me.lblInfo9
                mcTrans.CodeListFile(7) = "mf_user_mstr,first_name,mi,last_name,user_id"
                mcTrans.CodeListFileFormat(7) = TransTypeFormat.mmFormatFullName
                iRetValue = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                If mcTrans.Vars(1) = vbNullString Then
                    'Int. Check
                    mcMisc.ShowMessageBox("Database Integrity Issue: The encounter note was not found." + vbNewLine + vbNewLine + "Encounter note createdate = " & msCreateDate, MsgBoxStyle.Critical, "")
                    cmdOK.Enabled = False
                    cmdDelete.Enabled = False
                End If
                mcTrans.Columns = "note,textdata"
                mcTrans.VarColumns = vbNullString
                iRetValue = mcMisc.Process(mcODBC.DBTransText(txtNoteEntry, mcTrans))
                MMClipTextLabel()
            Case 5
                'Abstraction for J Notes
                msNoteID = mcODBC.CreateGUID()

                With mcTrans 'Setup for INSERT
                    .Init()
                    .Trans = "Insert"
                    .Table = "notes"
                    .Columns = "description"
                    .VarColumns = "practice_id, person_id, encounter_id, create_timestamp, create_timestamp_tz, modify_timestamp_tz, note_id, folder_id, appt_id"
                    moTrans(1) = Me.txtSubjectBox
                    .Vars(1) = mcMisc.PracticeID
                    .Vars(2) = msPersonID
                    .Vars(3) = msEncounterID
                    .VarFormat(3) = TransTypeFormat.mmFormatText
                    msCreateDate = mcODBC.DBGetDateTime("FULL")
                    .Vars(4) = msCreateDate
                    .VarFormat(4) = TransTypeFormat.mmFormatDateTimeDateTimeTZ
                    .Vars(5) = journalEncounterId
                    .Vars(6) = journalEncounterId
                    .Vars(7) = msNoteID
                    .Vars(8) = UCase(msFolder)
                    .Vars(9) = msAppointmentID
                    .VarFormat(9) = TransTypeFormat.mmFormatText
                    .Signature = SignatureFormat.mmSigPartial
                End With
                iRetValue = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                With mcTrans 'Setup for UPDATE
                    .Trans = "Update"
                    .Timestamp = Nothing
                    .Columns = "note, textdata"
                    .VarColumns = Nothing
                    .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and note_id = '" & msNoteID & "' and folder_id = '" & msFolder & "' and person_id = '" & msPersonID & "' and create_timestamp = " + mcODBC.GetDBConvert("'" + msCreateDate + "'", "timestamp", "YYYY-MM-DD HH24:MI:SS FF3")
                    If msEncounterID = vbNullString Then
                        .Where = .Where & " and encounter_id is null "
                    Else
                        .Where = .Where & " and encounter_id = '" & msEncounterID & "' "
                    End If
                    If msAppointmentID = vbNullString Then
                        .Where = .Where & " and appt_id is null "
                    Else
                        .Where = .Where & " and appt_id = '" & msAppointmentID & "' "
                    End If
                    .Signature = SignatureFormat.mmSigNone
                End With
                iRetValue = mcMisc.Process(mcODBC.DBTransText(txtNoteEntry, mcTrans))
            Case 18, 19
                'Abstraction for J Notes (from DMS)
                msNoteID = mcODBC.CreateGUID()

                With mcTrans 'Setup for INSERT
                    .Init()
                    .Trans = "Insert"
                    .Table = "notes"
                    .Columns = "description"
                    .VarColumns = "practice_id, person_id, encounter_id, create_timestamp, create_timestamp_tz, modify_timestamp_tz, note_id, folder_id, appt_id,document_id,page_id"
                    moTrans(1) = Me.txtSubjectBox
                    .Vars(1) = mcMisc.PracticeID
                    .Vars(2) = mcODBC.CreateGUID()
                    .Vars(3) = Nothing 'Blank signifies General Note
                    .VarFormat(3) = TransTypeFormat.mmFormatText 'empty is not zero, so the data type should be char *
                    msCreateDate = mcODBC.DBGetDateTime("FULL")
                    .Vars(4) = msCreateDate
                    .VarFormat(4) = TransTypeFormat.mmFormatDateTimeDateTimeTZ
                    .Vars(5) = journalEncounterId
                    .Vars(6) = journalEncounterId
                    .Vars(7) = msNoteID
                    .Vars(8) = UCase(msFolder)
                    .Vars(9) = msAppointmentID
                    .VarFormat(9) = TransTypeFormat.mmFormatText
                    .Vars(10) = msDocID
                    .Vars(11) = msPageID
                    .VarFormat(11) = TransTypeFormat.mmFormatText
                    .Signature = SignatureFormat.mmSigPartial
                End With
                iRetValue = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                With mcTrans 'Setup for UPDATE
                    .Trans = "Update"
                    .Timestamp = Nothing
                    .Columns = "note, textdata"
                    .VarColumns = Nothing
                    .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and note_id = '" & msNoteID & "' and folder_id = '" & msFolder & "' "
                    If msEncounterID = vbNullString Then
                        .Where = .Where & " and encounter_id is null "
                    Else
                        .Where = .Where & " and encounter_id = '" & msEncounterID & "' "
                    End If
                    If msAppointmentID = vbNullString Then
                        .Where = .Where & " and appt_id is null "
                    Else
                        .Where = .Where & " and appt_id = '" & msAppointmentID & "' "
                    End If
                    If msPageID = vbNullString Then
                        .Where = .Where & " and page_id is null "
                    Else
                        .Where = .Where & " and page_id = '" & msPageID & "' "
                    End If
                    If mcODBC.DBMS = DBMSList.ngOracle Then
                        .Where = .Where & " and create_timestamp = TO_TIMESTAMP('" & msCreateDate & "','YYYY-MM-DD HH24:MI:SS FF3') and document_id = '" & msDocID & "'"
                    Else
                        .Where = .Where & " and create_timestamp = '" & msCreateDate & "' and document_id = '" & msDocID & "'"
                    End If

                    .Signature = SignatureFormat.mmSigNone
                End With
                iRetValue = mcMisc.Process(mcODBC.DBTransText(txtNoteEntry, mcTrans))
            Case 20, 21
                'Abstraction for J Notes (from DMS)
                With mcTrans 'Setup for DELETE
                    .Init()
                    .Trans = "UPDATE"
                    .Table = "notes"
                    .Columns = "description"
                    .VarColumns = "modify_timestamp_tz"
                    .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and note_id = '" & msNoteID & "'  and document_id = '" & msDocID & "'"
                    If msPageID = vbNullString Then
                        .Where = .Where & " and page_id is null "
                    Else
                        .Where = .Where & " and page_id = '" & msPageID & "' "
                    End If
                    moTrans(1) = Me.txtSubjectBox
                    .Signature = SignatureFormat.mmSigPartial
                    .Vars(1) = journalEncounterId
                End With
                iRetValue = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                With mcTrans 'Setup for UPDATE
                    .Columns = "note, textdata"
                    .Timestamp = Nothing
                    .VarColumns = Nothing
                    .Signature = SignatureFormat.mmSigNone
                End With
                iRetValue = mcMisc.Process(mcODBC.DBTransText(txtNoteEntry, mcTrans))
            Case 7
                'Abstraction for J Notes
                With mcTrans 'Setup for DELETE
                    .Init()
                    .Trans = "UPDATE"
                    .Table = "notes"
                    .Columns = "description"
                    .VarColumns = "modify_timestamp_tz"
                    .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and note_id = '" & msNoteID & "' and (folder_id = '" & msFolder & "' or folder_id = 'CLINICAL')  and person_id = '" & msPersonID & "'"
                    moTrans(1) = Me.txtSubjectBox
                    .Vars(1) = journalEncounterId
                    .Signature = SignatureFormat.mmSigPartial
                End With
                iRetValue = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                With mcTrans 'Setup for UPDATE
                    .Columns = "note, textdata"
                    .Timestamp = Nothing
                    .VarColumns = Nothing
                    .Signature = SignatureFormat.mmSigNone
                End With
                iRetValue = mcMisc.Process(mcODBC.DBTransText(txtNoteEntry, mcTrans))
            Case 8
                With Me
                    .lblInfo3.Text = mcODBC.DBGetCodeFileDesc("mf_user_mstr,first_name,mi,last_name,user_id", mcMisc.User, TransTypeFormat.mmFormatFullName)
                    .lblInfo4.Text = mcODBC.DBGetDateTime("MM/DD/YYYY")
                    If TimeZoneDbHelper.TimeZonesEnabled Then
                        .lblInfo5.Text = mcODBC.DBGetDateTime("TIMETZ")
                    Else
                        .lblInfo5.Text = mcODBC.DBGetDateTime("TIME")
                    End If
                End With
                MMClipTextLabel()
            Case 9
                With mcTrans            'Setup for SELECT
                    .Init()
                    .Trans = "Select"
                    .Table = "patient_alerts"
                    .Columns = "subject, create_timestamp, create_timestamp, create_timestamp_tz, modify_timestamp, modify_timestamp, modify_timestamp_tz, created_by, modified_by, description, expiration_date"
                    .VarColumns = "create_timestamp, link_id "
                    .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and alert_id = '" & msAlertID & "' and source_id = '" & msSourceID & "' and source_type = '" & msSourceType & "'"
                End With
                moTrans(1) = Me.txtSubjectBox
                moTrans(2) = Me.lblInfo4
                mcTrans.FormatCol(2) = TransTypeFormat.mmFormatDate
                moTrans(3) = Me.lblInfo5
                mcTrans.FormatCol(3) = TransTypeFormat.mmFormatDateTimeTimeTZ
                moTrans(4) = Me.lblInfo10
                mcTrans.FormatCol(4) = TransTypeFormat.mmFormatDate
                moTrans(5) = Me.lblInfo11
                mcTrans.FormatCol(5) = TransTypeFormat.mmFormatDateTimeTimeTZ
                moTrans(6) = Me.lblInfo3
                mcTrans.CodeListFile(6) = "mf_user_mstr,first_name,mi,last_name,user_id"
                mcTrans.CodeListFileFormat(6) = TransTypeFormat.mmFormatFullName
                moTrans(7) = Me.lblInfo9
                mcTrans.CodeListFile(7) = "mf_user_mstr,first_name,mi,last_name,user_id"
                mcTrans.CodeListFileFormat(7) = TransTypeFormat.mmFormatFullName
                moTrans(8) = Me.txtNoteEntry
                mcTrans.FormatCol(8) = TransTypeFormat.mmFormatText

                moTrans(9) = Me.mmdtExpirationDate
                mcTrans.FormatCol(9) = TransTypeFormat.mmFormatDate
                iRetValue = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                If mcTrans.Vars(1) = vbNullString Then
                    'Int. Check
                    iRetValue = mcMisc.ShowMessageBox("The alert was not found. Alert note create_timestamp = " & msCreateDate, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "")
                    cmdOK.Enabled = False
                    cmdDelete.Enabled = False
                End If
                If Len(Trim$(mcTrans.Vars(2))) > 0 Then
                    msLinkId = Trim$(mcTrans.Vars(2))
                    With mcTrans
                        .Init()
                        .Trans = "Select"
                        .Table = "patient_alerts pa, practice p "
                        .Columns = "practice_name "
                        .Where = "WHERE pa.link_id ='" & msLinkId & "' and pa.practice_id = p.practice_id and p.practice_id !='" & mcMisc.PracticeID & "'"
                        .OrderBy = "order by practice_name"

                    End With
                    ' just select the practice name
                    iRetValue = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, arrProviders, miNumCols, mlNumRows))
                    With cboPractices
                        .Clear()

                        For iNum = 1 To mlNumRows
                            .AddItem(arrProviders(1, iNum))
                            .ListItems(iNum - 1).Selected = True
                        Next

                    End With

                End If

                MMClipTextLabel()

            Case 10
                msAlertID = mcODBC.CreateGUID()
                With mcTrans            'Setup for INSERT
                    .Init()
                    .Trans = "Insert"
                    .Table = "patient_alerts"
                    .Columns = "subject, description, expiration_date"
                    If Not String.IsNullOrEmpty(cboPractices.Text) Then
                        'create link id
                        msLinkId = mcODBC.CreateGUID()
                        .VarColumns = "practice_id, alert_id, source_id, source_type, create_timestamp, create_timestamp_tz, modify_timestamp_tz, link_id"
                        .Vars(8) = msLinkId
                    Else
                        .VarColumns = "practice_id, alert_id, source_id, source_type, create_timestamp, create_timestamp_tz, modify_timestamp_tz"

                    End If
                    moTrans(1) = Me.txtSubjectBox
                    moTrans(2) = Me.txtNoteEntry
                    moTrans(3) = Me.mmdtExpirationDate
                    mcTrans.FormatCol(3) = TransTypeFormat.mmFormatDate

                    .Vars(1) = mcMisc.PracticeID
                    .Vars(2) = msAlertID ' Random Unique Global ID
                    .Vars(3) = msSourceID
                    .Vars(4) = msSourceType
                    msCreateDate = mcODBC.DBGetDateTime("FULL")
                    .Vars(5) = msCreateDate
                    .VarFormat(5) = TransTypeFormat.mmFormatDateTimeDateTimeTZ
                    .Signature = SignatureFormat.mmSigPartial
                    .Vars(6) = journalEncounterId
                    .Vars(7) = journalEncounterId
                End With
                iRetValue = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                'Add to other practices
                If cboPractices.Text.Length > 0 Then
                    For iNum = 0 To cboPractices.ListItems.Count - 1
                        If cboPractices.ListItems(iNum).Selected Then
                            msAlertID = mcODBC.CreateGUID()
                            ' find out if the other practice has that patient
                            acctId = String.Empty
                            If (msSourceType = "A") Then
                                With mcTrans
                                    .Init()
                                    .Trans = "SELECT"
                                    .Table = "accounts"
                                    .Columns = "acct_id"
                                    .Where = "WHERE guar_id = '" & msPersonID & "' and " & " practice_id = '" & cboPractices.ListItems(iNum).TagVariant & "' "
                                End With
                                iRetValue = mcODBC.DBLoadArray(mcTrans, arrAccounts, iAcctCols, lAcctRows)
                                If lAcctRows > 0 Then
                                    ' only 1 acct per guar
                                    acctId = arrAccounts(1, 1)
                                End If

                            Else
                                acctId = msSourceID
                            End If
                            If acctId.Length > 0 Then
                                With mcTrans 'Setup for INSERT
                                    .Init()
                                    .Trans = "Insert"
                                    .Table = "patient_alerts"
                                    .Columns = "subject, description, expiration_date"
                                    .VarColumns = "practice_id, alert_id, source_id, source_type, create_timestamp, link_id, create_timestamp_tz, modify_timestamp_tz"
                                    moTrans(1) = Me.txtSubjectBox
                                    moTrans(2) = Me.txtNoteEntry
                                    moTrans(3) = Me.mmdtExpirationDate
                                    mcTrans.FormatCol(3) = TransTypeFormat.mmFormatDate
                                    .Vars(1) = cboPractices.ListItems(iNum).TagVariant
                                    .Vars(2) = msAlertID 'Random Unique Global ID
                                    .Vars(3) = acctId
                                    .Vars(4) = msSourceType
                                    msCreateDate = mcODBC.DBGetDateTime("FULL")
                                    .Vars(5) = msCreateDate

                                    .VarFormat(5) = TransTypeFormat.mmFormatDateTimeDateTimeTZ
                                    .Vars(6) = msLinkId
                                    .Vars(7) = journalEncounterId
                                    .Vars(8) = journalEncounterId
                                    .Signature = SignatureFormat.mmSigPartial
                                End With
                                iRetValue = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                            End If
                        End If

                    Next
                End If
            Case 11
                'Abstraction for Alert Notes (from patient_alerts)
                With mcTrans 'Setup for DELETE
                    .Init()
                    .Trans = "UPDATE"
                    .Table = "patient_alerts"
                    .Columns = "subject, description, expiration_date"
                    .VarColumns = "modify_timestamp_tz"
                    If msSourceType = "A" Then
                        If Len(msLinkId) > 0 Then
                            .Where = "WHERE link_id ='" & msLinkId & "'"
                        Else
                            .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and alert_id = '" & msAlertID & "' and source_id = '" & msSourceID & "' and source_type = '" & msSourceType & "'"
                        End If

                    Else
                        If Len(msLinkId) > 0 Then
                            .Where = "WHERE link_id ='" & msLinkId & "' and source_id = '" & msSourceID & "' and source_type = '" & msSourceType & "'"
                        Else
                            .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and alert_id = '" & msAlertID & "' and source_id = '" & msSourceID & "' and source_type = '" & msSourceType & "'"
                        End If
                    End If
                    moTrans(1) = Me.txtSubjectBox
                    moTrans(2) = Me.txtNoteEntry
                    moTrans(3) = Me.mmdtExpirationDate
                    mcTrans.FormatCol(3) = TransTypeFormat.mmFormatDate
                    .Signature = SignatureFormat.mmSigPartial
                    .Vars(1) = journalEncounterId
                End With
                iRetValue = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
            Case 12
                With Me
                    .lblInfo3.Text = mcODBC.DBGetCodeFileDesc("mf_user_mstr,first_name,mi,last_name,user_id", mcMisc.User, TransTypeFormat.mmFormatFullName)
                    .lblInfo4.Text = mcODBC.DBGetDateTime("MM/DD/YYYY")
                    If TimeZoneDbHelper.TimeZonesEnabled Then
                        .lblInfo5.Text = mcODBC.DBGetDateTime("TIMETZ")
                    Else
                        .lblInfo5.Text = mcODBC.DBGetDateTime("TIME")
                    End If
                End With
                MMClipTextLabel()
            Case 13
                With mcTrans
                    .Init()
                    .Table = "patient_alerts"
                    .Columns = "subject, description"
                End With
                moTrans(1) = Me.txtSubjectBox
                moTrans(2) = Me.txtNoteEntry
                iRetValue = mcMisc.Process(mcODBC.DBSetMaxLengths(moTrans, mcTrans))
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Columns = "distinct p.practice_id, practice_name "
                    .Table = "practice p, user_group_xref ugx, security_groups sg "
                    .Where = "where ugx.user_id =" & mcMisc.User & " and ugx.group_id = sg.group_id and sg.practice_id = p.practice_id and p.practice_id != '" & mcMisc.PracticeID & "'"
                    .OrderBy = " order by p.practice_name"

                End With
                iRetValue = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, arrProviders, miNumCols, mlNumRows))
                With cboPractices

                    For iNum = 1 To mlNumRows
                        .AddItem(arrProviders(2, iNum))
                        .ListItems(iNum - 1).TagVariant = arrProviders(1, iNum)
                    Next

                End With

            Case 17
                With mcTrans
                    .Init()
                    .Table = "account_notes"
                    .Columns = "subject"
                End With
                moTrans(1) = Me.txtSubjectBox
                iRetValue = mcMisc.Process(mcODBC.DBSetMaxLengths(moTrans, mcTrans))
            Case 14
                With mcTrans 'Setup for SELECT
                    .Init()
                    .Trans = "SELECT"
                    .Table = "account_notes"
                    .Columns = "subject, create_timestamp, create_timestamp, create_timestamp_tz, modify_timestamp, modify_timestamp, modify_timestamp_tz, created_by, modified_by "
                    .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and note_id = '" & msNoteID & "' and source_id = '" & msSourceID & "' and source_type = '" & msSourceType & "'"
                End With
                moTrans(1) = Me.txtSubjectBox
                moTrans(2) = Me.lblInfo4
                mcTrans.FormatCol(2) = TransTypeFormat.mmFormatDate
                moTrans(3) = Me.lblInfo5
                mcTrans.FormatCol(3) = TransTypeFormat.mmFormatDateTimeTimeTZ
                moTrans(4) = Me.lblInfo10
                mcTrans.FormatCol(4) = TransTypeFormat.mmFormatDate
                moTrans(5) = Me.lblInfo11
                mcTrans.FormatCol(5) = TransTypeFormat.mmFormatDateTimeTimeTZ
                moTrans(6) = Me.lblInfo3
                mcTrans.CodeListFile(6) = "mf_user_mstr,first_name,mi,last_name,user_id"
                mcTrans.CodeListFileFormat(6) = TransTypeFormat.mmFormatFullName
                moTrans(7) = Me.lblInfo9
                mcTrans.CodeListFile(7) = "mf_user_mstr,first_name,mi,last_name,user_id"
                mcTrans.CodeListFileFormat(7) = TransTypeFormat.mmFormatFullName
                iRetValue = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                If mcTrans.Vars(1) = vbNullString Then
                    'Int. Check
                    mcMisc.ShowMessageBox("Database Integrity Issue: The encounter note was not found." + vbNewLine + vbNewLine + "Encounter note createdate = " & msCreateDate, MsgBoxStyle.Critical, "")
                    cmdOK.Enabled = False
                    cmdDelete.Enabled = False
                End If
                mcTrans.Columns = "description, textdata"
                mcTrans.VarColumns = vbNullString
                iRetValue = mcMisc.Process(mcODBC.DBTransText(txtNoteEntry, mcTrans))
                MMClipTextLabel()
            Case 16
                With mcTrans            'Setup for UPDATE
                    .Init()
                    .Trans = "UPDATE"
                    .Table = "account_notes"
                    .Columns = "subject"
                    .VarColumns = "modify_timestamp_tz"
                    .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and note_id = '" & msNoteID & "' and source_id = '" & msSourceID & "' and source_type = '" & msSourceType & "'"
                    moTrans(1) = Me.txtSubjectBox
                    .Vars(1) = journalEncounterId
                    .Signature = SignatureFormat.mmSigPartial
                End With
                iRetValue = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                With mcTrans 'Setup for UPDATE
                    .Columns = "description, textdata"
                    .Timestamp = Nothing
                    .VarColumns = Nothing
                    .Signature = SignatureFormat.mmSigNone
                End With
                iRetValue = mcMisc.Process(mcODBC.DBTransText(txtNoteEntry, mcTrans))
            Case 15
                msNoteID = mcODBC.CreateGUID()
                With mcTrans 'Setup for INSERT
                    .Init()
                    .Trans = "INSERT"
                    .Table = "account_notes"
                    .Columns = "subject"
                    .VarColumns = "practice_id, note_id, source_id, source_type, create_timestamp, create_timestamp_tz, modify_timestamp_tz"
                    moTrans(1) = Me.txtSubjectBox

                    .Vars(1) = mcMisc.PracticeID 'set to wherever
                    .Vars(2) = msNoteID 'set to wherever
                    .Vars(3) = msSourceID
                    .Vars(4) = msSourceType
                    msCreateDate = mcODBC.DBGetDateTime("FULL")
                    .Vars(5) = msCreateDate
                    .VarFormat(5) = TransTypeFormat.mmFormatDateTimeDateTimeTZ
                    .Signature = SignatureFormat.mmSigPartial
                    .Vars(6) = journalEncounterId
                    .Vars(7) = journalEncounterId
                End With
                iRetValue = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                With mcTrans 'Setup for UPDATE
                    .Trans = "Update"
                    .Timestamp = Nothing
                    .Columns = "description, textdata"
                    .VarColumns = Nothing
                    .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and source_id = '" & msSourceID & "' and source_type = '" & msSourceType & "' and create_timestamp = " + mcODBC.GetDBConvert("'" + msCreateDate + "'", "timestamp", "YYYY-MM-DD HH24:MI:SS FF3")
                    .Signature = SignatureFormat.mmSigNone
                End With
                iRetValue = mcMisc.Process(mcODBC.DBTransText(txtNoteEntry, mcTrans))

        End Select

        timeData = Nothing
        Exit Sub

SQL_Error:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SQL")
    End Sub
End Class
