' Lets a user view, add, edit, seal, soft-delete and set the print flag on one note, where meMode
' picks the kind: chart, encounter, account, ICS document or page note, alert, or a charge note
' that is never stored. The cmdOk and cmdDelete handlers branch on meMode and on the mbNew,
' mbDirty and seal flags. They either call SQL with a per-mode selector or fill the shared mcTrans
' descriptor and run it through MCODBC.DBTransSingle. A successful delete posts a Playbook refresh
' message. Each exit path sets miReturn before closing, and OpenHistory or OpenChargeNote hand
' that value to the caller after ShowDialog returns.
Option Strict Off
Option Explicit On

Imports GalraNo.Data
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.Search.Search
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6


Partial Friend Class frmAMNotes
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Class Members"
#End Region

#Region "Class Methods"

    ''' <summary>
    ''' Runs only when meSource is the EPM application, and then replaces both label texts with what
    ''' MCMisc.ClipText returns for that label; other sources leave the labels as they are.
    ''' </summary>
    Private Sub MMClipTextLabel(Optional ByRef iCaseNum As Object = Nothing)

        If meSource = SourceApplication.ngSourceEPM Then
            lblInfo3.Text = MCMisc.ClipText(lblInfo3.Text, lblInfo3)
            lblInfo9.Text = MCMisc.ClipText(lblInfo9.Text, lblInfo9)

        End If
    End Sub

#End Region

#Region "Event Functions"

    ''' <summary>
    ''' Setting miReturn before Close means the caller's OpenHistory or OpenChargeNote returns 3006
    ''' for this path.
    ''' </summary>
    Private Sub cmdCancel_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdCancel.Click

        miReturn = 3006
        Me.Close()

    End Sub

    ''' <summary>
    ''' For each mode the handler asks for confirmation with Cancel as the default button, and any
    ''' answer but OK leaves the form open untouched. Stored notes are not removed; their delete_ind
    ''' is set to 'Y' through the shared mcTrans. Only a Process result of -1 lets the handler go on
    ''' to the refresh broadcast and the close with 3011. Modes not listed in the Select skip
    ''' straight to that close without touching the database.
    ''' </summary>
    Private Sub cmdDelete_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdDelete.Click

        Dim sSrvrDte As New ServerDateTime
        Dim iSrvrDteRefID As Integer = 0
        ' The reference id stays 0 unless time zones are enabled, and only the alert branch writes
        ' it.
        If TimeZoneDbHelper.TimeZonesEnabled Then iSrvrDteRefID = sSrvrDte.ReferenceId
        sSrvrDte = Nothing
        Dim iAns As Short

        Select Case meMode

            Case SystemFormsNoteMode.ngSysFormOpenAlert, SystemFormsNoteMode.ngSysFormNewAlert
                iAns = MCMisc.ShowMessageBox("Confirm removal of alert?", (MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) + MsgBoxStyle.DefaultButton2, "")
                If iAns <> MsgBoxResult.Ok Then Exit Sub

                ' mcTrans is form-level and reused by every branch, so Init must clear the
                ' previous settings before the new ones are set.
                With mcTrans
                    .Init()
                    .Trans = "update"
                    .Table = "patient_alerts"
                    .VarColumns = "delete_ind, modify_timestamp_tz"
                    .Where = "where practice_id = '" & MCMisc.PracticeID & "' and alert_id = '" & msAlertID & "'"
                    .Vars(1) = "Y"
                    ' Vars are 1-based and pair with VarColumns in order: 1 is delete_ind, 2 is
                    ' modify_timestamp_tz.
                    .Vars(2) = iSrvrDteRefID
                    .Signature = SignatureFormat.mmSigPartial
                End With

                ' A result other than -1 exits here, so the form stays open and miReturn is not
                ' set to 3011.
                iAns = MCMisc.Process(MCODBC.DBTransSingle(moTrans, mcTrans))
                If iAns <> -1 Then Exit Sub

            Case SystemFormsNoteMode.ngSysFormChargeNote
                'nothing saved, so delete not needed

                iAns = MCMisc.ShowMessageBox("Confirm removal of charge note?", (MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) + MsgBoxStyle.DefaultButton2, "")
                If iAns <> MsgBoxResult.Ok Then Exit Sub
                ' Charge notes live only in the ChargeNote property, so clearing it is the whole
                ' delete and no database call is made.
                ChargeNote = Nothing

            Case SystemFormsNoteMode.ngSysFormOpenICSDocNote
                'document level note - not actual page note records

                iAns = MCMisc.ShowMessageBox("Confirm delete of note?", (MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) + MsgBoxStyle.DefaultButton2, "")
                If iAns <> MsgBoxResult.Ok Then Exit Sub

                With mcTrans
                    .Init()
                    .Trans = "update"
                    .Table = "notes"
                    .VarColumns = "delete_ind"
                    ' The page_id is null test added below limits the delete to the document-level
                    ' note row, so page rows sharing the same note and document ids are left
                    ' alone.
                    .Where = "where practice_id = '" & MCMisc.PracticeID & "' and note_id='" & msNoteID & "' and document_id = '" & msDocID
                    .Where = .Where & "' and page_id is null"
                    .Vars(1) = "Y"
                    .Signature = SignatureFormat.mmSigPartial
                End With

                iAns = MCMisc.Process(MCODBC.DBTransSingle(moTrans, mcTrans))
                If iAns <> -1 Then Exit Sub
                ' Posted only after a successful update, so lists showing document notes reload
                ' without the deleted row.
                MCPlayBook.MMPostMessage(GalraNo.Epm.Components.Playbook.QBCalls.ngWRRefreshICSDocNotes, Nothing)

            Case SystemFormsNoteMode.ngSysFormOpenICSPageNote
                'page level (not actual page notes)

                iAns = MCMisc.ShowMessageBox("Confirm delete of note?", (MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) + MsgBoxStyle.DefaultButton2, "")
                If iAns <> MsgBoxResult.Ok Then Exit Sub

                With mcTrans
                    .Init()
                    .Trans = "update"
                    .Table = "notes"
                    .VarColumns = "delete_ind"
                    ' Unlike the document branch, this one narrows to msPageID, so only that
                    ' page's row is marked deleted.
                    .Where = "where practice_id = '" & MCMisc.PracticeID & "' and note_id='" & msNoteID & "' and document_id = '" & msDocID
                    .Where = .Where & "' and page_id = '" & msPageID & "'"
                    .Vars(1) = "Y"
                    .Signature = SignatureFormat.mmSigPartial
                End With

                iAns = MCMisc.Process(MCODBC.DBTransSingle(moTrans, mcTrans))
                If iAns <> -1 Then Exit Sub
                MCPlayBook.MMPostMessage(GalraNo.Epm.Components.Playbook.QBCalls.ngWRRefreshICSPageNotes, Nothing)

            Case SystemFormsNoteMode.ngSysFormOpenChartNote, SystemFormsNoteMode.ngSysFormNewChartNote

                iAns = MCMisc.ShowMessageBox("Confirm delete of chart note?", (MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) + MsgBoxStyle.DefaultButton2, "")
                If iAns <> MsgBoxResult.Ok Then Exit Sub

                With mcTrans
                    .Init()
                    .Trans = "update"
                    .Table = "notes"
                    .VarColumns = "delete_ind"
                    ' Chart notes are matched on person as well as note id, so the note must
                    ' belong to msPersonID.
                    .Where = "where practice_id = '" & MCMisc.PracticeID & "' and note_id = '" & msNoteID & "' and person_id = '" & msPersonID & "'"
                    .Vars(1) = "Y"
                    .Signature = SignatureFormat.mmSigPartial
                End With

                iAns = MCMisc.Process(MCODBC.DBTransSingle(moTrans, mcTrans))
                If iAns <> -1 Then Exit Sub
                MCPlayBook.MMPostMessage(GalraNo.Epm.Components.Playbook.QBCalls.mmWRRefreshChartNotes, Nothing)

            Case SystemFormsNoteMode.ngSysFormOpenEncounterNote, SystemFormsNoteMode.ngSysFormNewEncounterNote

                iAns = MCMisc.ShowMessageBox("Confirm removal of encounter note.", (MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) + MsgBoxStyle.DefaultButton2, "")
                If iAns <> MsgBoxResult.Ok Then Exit Sub

                With mcTrans
                    .Init()
                    .Trans = "update"
                    .Table = "encounter_notes"
                    .VarColumns = "delete_ind"
                    ' Encounter notes have no note id here; the row is found by encounter id plus
                    ' its creation timestamp. msCreateDate must be text in the YYYY-MM-DD
                    ' HH24:MI:SS FF3 shape for GetDBConvert to match it to the millisecond.
                    .Where = "where practice_id = '" & MCMisc.PracticeID & "' and enc_id = '" & msEncounterID & "' and create_timestamp = " & MCODBC.GetDBConvert("'" & msCreateDate & "'", "timestamp", "YYYY-MM-DD HH24:MI:SS FF3")
                    .Vars(1) = "Y"
                    .Signature = SignatureFormat.mmSigPartial
                End With

                iAns = MCMisc.Process(MCODBC.DBTransSingle(moTrans, mcTrans))
                If iAns <> -1 Then Exit Sub
                MCPlayBook.MMPostMessage(GalraNo.Epm.Components.Playbook.QBCalls.mmWRRefreshEncounterInfo, Nothing)

            Case SystemFormsNoteMode.ngSysFormOpenAccountNote, SystemFormsNoteMode.ngSysFormNewAccountNote


                iAns = MCMisc.ShowMessageBox("Confirm delete of account note?", (MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) + MsgBoxStyle.DefaultButton2, "")
                If iAns <> MsgBoxResult.Ok Then Exit Sub

                With mcTrans
                    .Init()
                    .Trans = "update"
                    .Table = "account_notes"
                    .VarColumns = "delete_ind"
                    ' Account notes are matched by practice and note id only.
                    .Where = "where practice_id = '" & MCMisc.PracticeID & "' and note_id = '" & msNoteID & "'"
                    .Vars(1) = "Y"
                    .Signature = SignatureFormat.mmSigPartial
                End With

                iAns = MCMisc.Process(MCODBC.DBTransSingle(moTrans, mcTrans))
                If iAns <> -1 Then Exit Sub
        End Select

        ' Reached after a confirmed and successful delete, or directly for modes with no delete
        ' branch.
        miReturn = 3011
        Me.Close()

    End Sub

    ''' <summary>
    ''' ValidateData(True) must pass first. An unchanged existing note is handled as Cancel and
    ''' returns 3006. New notes call SQL with a per-mode selector (5, 18, 19, 4, 10, 15) and
    ''' existing ones a different selector (7, 20, 21, 6, 11, 16). Alerts are saved whatever their
    ''' seal state, and charge notes are only copied to ChargeNote. A sealed note shows a warning
    ''' and saves nothing, yet still closes with 3011.
    ''' </summary>
    Private Sub cmdOk_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdOK.Click

        If ValidateData(True) = False Then Exit Sub

        If mbNew = False And mbDirty = False Then
            cmdCancel_Click(cmdCancel, New System.EventArgs())
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Select Case meMode
            Case SystemFormsNoteMode.ngSysFormNewChartNote, SystemFormsNoteMode.ngSysFormOpenChartNote
                If mbNew = True Then
                    SQL(5)
                Else
                    ' A sealed chart note is saved only in the CHART NOTES folder, and only when
                    ' the user has cleared chkSeal and holds the secure-seal permission. In that
                    ' case the note is unsealed first and then updated; every other case warns and
                    ' skips the save.
                    If mbQuickNoteSealed Then
                        ' Pumps pending window messages so the form repaints before the modal
                        ' warning appears.
                        System.Windows.Forms.Application.DoEvents()
                        If msFolder <> "CHART NOTES" Then
                            MCMisc.ShowMessageBox("This note is currently sealed." & vbCrLf & "None of the changes made will be saved to the database.", MsgBoxStyle.Exclamation, "")
                        Else
                            'Check permission again
                            If chkSeal.Checked = False And MCSecurity.CheckOperation(PermPosOperation.ngSealChartNotesSecure) Then
                                UnSealNote(msPersonID, txtSubjectBox.Text, msNoteID)
                                SQL(7)
                            Else
                                MCMisc.ShowMessageBox("This note is currently sealed." & vbCrLf & "None of the changes made will be saved to the database.", MsgBoxStyle.Exclamation, "")
                            End If
                        End If
                    Else
                        SQL(7)
                    End If

                End If

            Case SystemFormsNoteMode.ngSysFormOpenICSDocNote, SystemFormsNoteMode.ngSysFormNewICSDocNote
                If mbNew = True Then
                    SQL(18)
                Else
                    If mbICSNoteSealed Then
                        System.Windows.Forms.Application.DoEvents()
                        MCMisc.ShowMessageBox("This note is currently sealed." & vbCrLf & "None of the changes made will be saved to the database.", MsgBoxStyle.Exclamation, "")
                    Else
                        SQL(20)
                    End If
                End If
            Case SystemFormsNoteMode.ngSysFormOpenICSPageNote, SystemFormsNoteMode.ngSysFormNewICSPageNote
                If mbNew = True Then
                    SQL(19)
                Else
                    If mbICSNoteSealed Then
                        System.Windows.Forms.Application.DoEvents()
                        MCMisc.ShowMessageBox("This note is currently sealed." & vbCrLf & "None of the changes made will be saved to the database.", MsgBoxStyle.Exclamation, "")
                    Else
                        SQL(21)
                    End If
                End If
            Case SystemFormsNoteMode.ngSysFormNewEncounterNote, SystemFormsNoteMode.ngSysFormOpenEncounterNote
                If mbNew = True Then
                    SQL(4)
                Else
                    If mbEncounterNoteSealed Then
                        System.Windows.Forms.Application.DoEvents()
                        MCMisc.ShowMessageBox("This note is currently sealed." & vbCrLf & "None of the changes made will be saved to the database.", MsgBoxStyle.Exclamation, "")
                    Else
                        SQL(6)
                    End If
                End If
            Case SystemFormsNoteMode.ngSysFormNewAlert, SystemFormsNoteMode.ngSysFormOpenAlert
                If mbNew = True Then
                    SQL(10)
                Else
                    SQL(11)
                End If
            Case SystemFormsNoteMode.ngSysFormChargeNote
                ' The caller reads the text back from ChargeNote after the dialog closes; nothing
                ' is written to the database.
                ChargeNote = txtNoteEntry.Text
            Case SystemFormsNoteMode.ngSysFormNewAccountNote, SystemFormsNoteMode.ngSysFormOpenAccountNote
                If mbNew = True Then
                    SQL(15)
                Else
                    If mbAccountNoteSealed Then
                        System.Windows.Forms.Application.DoEvents()
                        MCMisc.ShowMessageBox("This note is currently sealed." & vbCrLf & "None of the changes made will be saved to the database.", MsgBoxStyle.Exclamation, "")
                    Else
                        SQL(16)
                    End If
                End If
        End Select

        ' Only the quick, encounter and account seal flags gate sealing here, and sealing happens
        ' only when chkSeal is checked.
        If mbQuickNoteSealed = False And mbEncounterNoteSealed = False And mbAccountNoteSealed = False Then
            If chkSeal.CheckState = CheckState.Checked Then
                SealNote(msPersonID, txtSubjectBox.Text, msNoteID)
            End If
        End If
        ' The checkbox is inverted into the printable argument: checked gives False, which stores
        ' 'N'. The call runs for every mode, but MarkAsNonPrintableNote only writes for chart and
        ' ICS modes.
        If chkNonPrintableNote.CheckState = CheckState.Checked Then
            MarkAsNonPrintableNote(False)
        Else
            MarkAsNonPrintableNote(True)
        End If

        ' mbDirty is cleared before Close so FormClosing does not prompt again. When FormClosing
        ' calls this handler itself, a save that exits early leaves mbDirty true, and that is what
        ' cancels the close.
        miReturn = 3011
        mbDirty = False
        Me.Close()

        ' Runs after Close returns, so the wait cursor set above is restored on this path.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Passes the target area index (0 here, 1 for the other button) so FillUserNoteText places the
    ''' chosen description in that area.
    ''' </summary>
    Private Sub cmdPutTextHere0_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdPutTextHere0.Click
        FillUserNoteText(0)

    End Sub

    Private Sub cmdPutTextHere1_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdPutTextHere1.Click
        FillUserNoteText(1)

    End Sub

    ''' <summary>
    ''' Control setup runs before MMPopulateControls, and the charge-note layout is applied after
    ''' it. mbDirty is reset near the end because change events raised while the controls were
    ''' filled have already set it.
    ''' </summary>
    Private Sub frmAMNotes_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        MCPlayBook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusLoading)
        MCMisc.SetFormDefaults(Me)

        SetTabOrder()
        MMFormUseObjects()

        'set form values
        MMPopulateControls()

        If meMode = SystemFormsNoteMode.ngSysFormChargeNote Then
            ' The 255-character limit and the new positions apply only to charge notes. Twips are
            ' converted to pixels: 720 twips is half an inch, which is 48 pixels at 96 DPI.
            txtNoteEntry.MaxLength = 255
            txtNoteEntry.Top = CInt(VB6.TwipsToPixelsY(720))
            txtNoteEntry.Height = CInt(VB6.TwipsToPixelsY(3490))
            lblInfo13.Top = CInt(VB6.TwipsToPixelsY(510))

        End If

        'show messages if eval is being conducted
        If msSigEvent = Nothing And meMode <> SystemFormsNoteMode.ngSysFormMCSNote Then ValidateData(False)

        MCPlayBook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady)
        mbDirty = False
        ' to prevent any values previous to today
        mmdtExpirationDate.MinDate = CDate(VB6.Format(Now, "mm/dd/yyyy"))
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Cancel is copied locally and written back in Finally, so every path, including an exception,
    ''' sets eventArgs.Cancel. Without the save-changes-prompt permission, mbDirty is cleared and no
    ''' question is asked. An answer of 3006 keeps the form open, and No closes it with 3006. Any
    ''' other answer runs the OK handler, and the close is cancelled if that leaves mbDirty set.
    ''' </summary>
    Private Sub frmAMNotes_FormClosing(eventSender As Object, eventArgs As FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        Dim iAns As Short

        Try
            ' A close with no stated reason is reported to the caller as 3006.
            If UnloadMode = CloseReason.None Then miReturn = 3006
            If MCSecurity.CheckOperation(PermPosOperation.ngChartSaveChangesPrompt) = False Then
                ' don't display dirty message
                mbDirty = False
            End If
            If mbDirty Then
                iAns = MCMisc.ShowMessageBox("Do you want to save your changes?", (MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore) + MsgBoxStyle.Question, "")

                If iAns = 3006 Then
                    Cancel = True
                    Exit Sub
                ElseIf iAns = MsgBoxResult.No Then
                    miReturn = 3006
                    Exit Sub
                Else
                    cmdOk_Click(cmdOK, New System.EventArgs())
                    If mbDirty Then Cancel = True
                End If
            End If
        Catch exc As Exception
            Throw exc
        Finally
            eventArgs.Cancel = Cancel
        End Try

    End Sub
    ''' <summary>
    ''' Clears the transaction array and drops the per-instance references once the form has closed.
    ''' </summary>
    Private Sub frmAMNotes_FormClosed(eventSender As Object, eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        Array.Clear(moTrans, 0, moTrans.Length)
        msLinkId = Nothing
        msSigEvent = Nothing
        msSigEventID = Nothing

        mcTrans = Nothing
        mclstHistory = Nothing

    End Sub

    ''' <summary>
    ''' This flag, like the ones set by the subject, expiration date and seal handlers, drives the
    ''' OK short-cut, the closing prompt and CCOWDirtyFlag.
    ''' </summary>
    Private Sub txtNoteEntry_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles txtNoteEntry.TextChanged

        mbDirty = True

    End Sub

    Private Sub txtSubjectBox_Change(eventSender As Object, eventArgs As EventArgs) Handles txtSubjectBox.Change
        mbDirty = True

    End Sub

    Private Sub mmdtExpirationDate_Change(eventSender As Object, eventArgs As EventArgs) Handles mmdtExpirationDate.Change

        mbDirty = True
    End Sub

    ''' <summary>
    ''' Blocks until the form closes, then returns whichever miReturn the handlers left.
    ''' </summary>
    Public Function OpenHistory() As Short
        Me.ShowDialog()
        OpenHistory = miReturn
    End Function

    ''' <summary>
    ''' meMode is set before ShowDialog so that Load applies the charge-note layout and the OK and
    ''' Delete handlers take the charge branches.
    ''' </summary>
    Public Function OpenChargeNote() As Short
        meMode = SystemFormsNoteMode.ngSysFormChargeNote
        Me.ShowDialog()
        OpenChargeNote = miReturn

    End Function

    ''' <summary>
    ''' Reports a pending change whenever the note is new, even if nothing was typed.
    ''' </summary>
    Public Function CCOWDirtyFlag() As Boolean
        If Me.mbNew = True Or Me.mbDirty = True Then
            CCOWDirtyFlag = True
        Else
            CCOWDirtyFlag = False

        End If
    End Function


    ''' <summary>
    ''' Always returns an empty string.
    ''' </summary>
    Public Function CCOWDefinedMessage() As String
        CCOWDefinedMessage = String.Empty
    End Function

    ''' <summary>
    ''' Configures the help control with mode 1 and the user-note instructions, then starts it with
    ''' Go when it loads.
    ''' </summary>
    Private Sub NgepmHelpUserNote_Load(sender As Object, e As EventArgs) Handles NgepmHelpUserNote.Load
        With NgepmHelpUserNote
            .Mode = 1

            .HelpText = "To use the user note descriptions, first pick the text you wish to use from the User Note Description drop down list.  Next click the arrow next to the area you wish to place the text."
            .Go()
        End With
    End Sub

#End Region
#Region "Boilerplate Class Methods"

    ''' <summary>
    ''' Loads one signature event joined to the user who created it. The fields are filled only when
    ''' exactly one record comes back; otherwise the previous msSigEvent values stay as they were.
    ''' Values are read by position as (column, 1) from the first record, so the Columns order above
    ''' sets which field each index feeds.
    ''' </summary>
    Private Sub GetSigEventInfo(ByVal sSigEventID As String)

        Dim RecArråy(,) As String
        Dim iReturn As Integer
        Dim iRecCount As Short, iRecRet As Integer
        Dim _rdoQuery As MITAREXTransType
        'Retrieve common information
        _rdoQuery = New MITAREXTransType
        ReDim RecArråy(0, 0)


        With _rdoQuery
            .Init()
            .Trans = "select "
            .Table = "sig_events s, user_mstr u "
            .Columns = "sig_msg, pre_mod, post_mod, u.last_name, u.first_name, u.mi, s.create_timestamp, s.create_timestamp, s.create_timestamp_tz"
            .Where = "where s.practice_id = '" & MCMisc.PracticeID & "' and sig_event_id = '" & sSigEventID & "' and s.created_by = u.user_id"
            .FormatCol(4) = TransTypeFormat.mmFormatDate
            .FormatCol(6) = TransTypeFormat.mmFormatTimeChar4
        End With

        iReturn = MCMisc.Process(MCODBC.DBLoadArray(_rdoQuery, RecArråy, iRecCount, iRecRet))

        If iRecRet = 1 Then
            'Populate the control
            msSigEventMsg = Trim(RecArråy(1, 1))
            msSigEventPreMod = Trim(RecArråy(2, 1))
            msSigEventPostMod = Trim(RecArråy(3, 1))
            msSigEventCreatedBy = Trim(RecArråy(4, 1))
            msSigEventCreateDate = MCODBC.DBFormat(Trim(RecArråy(5, 1)), TransTypeFormat.mmFormatTimeStamp, True)
            msSigEventCreateTime = Trim(RecArråy(6, 1))

        End If

        _rdoQuery = Nothing

    End Sub

#End Region

    Private Sub chkSeal_CheckedChanged(sender As Object, e As EventArgs) Handles chkSeal.CheckedChanged
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Returns Nothing when sNoteID is Nothing or empty, which VB string comparison treats the
    ''' same. It also returns Nothing unless exactly one notes row matches in the current practice;
    ''' otherwise it returns the trimmed created_by value.
    ''' </summary>
    Public Function GetNoteCreater(ByVal sNoteID As String) As String

        Dim RecArråy(,) As String
        Dim iReturn As Short
        Dim iRecCount As Short, iRecRet As Integer
        Dim _rdoQuery As MITAREXTransType
        'Retrieve common information
        _rdoQuery = New MITAREXTransType
        ReDim RecArråy(0, 0)
        GetNoteCreater = Nothing
        If sNoteID <> Nothing Then
            With _rdoQuery
                .Init()
                .Trans = "select"
                .Table = "notes"
                .Columns = "created_by"
                .Where = "where practice_id = '" & MCMisc.PracticeID & "' and note_id= '" & sNoteID & "' "
            End With

            iReturn = MCMisc.Process(MCODBC.DBLoadArray(_rdoQuery, RecArråy, iRecCount, iRecRet))

            If iRecRet = 1 Then
                'Populate the control
                GetNoteCreater = Trim(RecArråy(1, 1))

            End If
        End If

    End Function

    ''' <summary>
    ''' Writes the printable flag as 'Y' or 'N' only for ICS document, ICS page and chart modes,
    ''' using the same keys as the matching deletes; every other mode jumps to L0 with no database
    ''' call. It uses its own local transaction objects rather than mcTrans and moTrans. Any runtime
    ''' error is reported through MMErrorMsg at L1 and then cleaned up at L0.
    ''' </summary>
    Public Sub MarkAsNonPrintableNote(ByVal printable As Boolean)

        Dim _rdoQuery As New MITAREXTransType
        Dim iReturn As Short
        Dim oTrans As Object = Nothing
        On Error GoTo L1

        With _rdoQuery
            .Init()
            .Trans = "update"
            .Table = "notes"
            Select Case meMode
                Case SystemFormsNoteMode.ngSysFormNewICSDocNote, SystemFormsNoteMode.ngSysFormOpenICSDocNote
                    .Where = "where practice_id = '" & MCMisc.PracticeID & "' and note_id = '" & msNoteID & "' and document_id = '" & msDocID & "'"
                Case SystemFormsNoteMode.ngSysFormNewICSPageNote, SystemFormsNoteMode.ngSysFormOpenICSPageNote
                    .Where = "where practice_id = '" & MCMisc.PracticeID & "' and note_id = '" & msNoteID & "' and document_id = '" & msDocID & "' and page_id = '" & msPageID & "' "
                Case SystemFormsNoteMode.ngSysFormOpenChartNote, SystemFormsNoteMode.ngSysFormNewChartNote
                    .Where = "where practice_id = '" & MCMisc.PracticeID & "' and note_id = '" & msNoteID & "' and person_id = '" & msPersonID & "'"
                Case Else
                    GoTo L0
            End Select
            .VarColumns = "printable"
            If printable Then
                .Vars(1) = "Y"
            Else
                .Vars(1) = "N"
            End If
        End With

        iReturn = MCMisc.Process(MCODBC.DBTransSingle(oTrans, _rdoQuery))
' Common exit for the normal, skipped and error paths, so the descriptor is always released.
L0:
        _rdoQuery = Nothing
        Exit Sub
L1:
        MCMisc.MMErrorMsg(Err, TypeName(Me), "MarkAsNonPrintableNote")
        GoTo L0

    End Sub

End Class
