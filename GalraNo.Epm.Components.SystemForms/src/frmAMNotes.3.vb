' Sets up the quick-note form for whichever note mode it was opened in. The mode in meMode drives
' every step: the form is laid out, given its caption and checked for required ids, and the mode's
' SQL steps run, split between new and existing records. Next, cboUserNote is filled with the
' current user's saved note descriptions, and the seal and non-printable checkboxes and the Print,
' Delete and OK buttons are set. Permission checks on mcSecurity and the sealed flags set during
' loading decide which controls stay enabled. Fields such as msCreateDate, msSigEvent, msFolder
' and the sealed flags must be set before the method runs.
Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.UI

Partial Friend Class frmAMNotes
	Inherits NGEPMBaseForm
	''' <summary>
	''' Any runtime error jumps to PROC_ERR, so a failure part-way leaves the controls as far as
	''' they were set.
	''' </summary>
	Private Sub MMPopulateControls()
		On Error GoTo PROC_ERR
		Dim iListIndex As Short
		Dim iUserLen As Integer
		Dim sRetVal, sMaskDt As String
		Dim lCol As Integer
		Dim cDt As Date
		Dim bCanUserEditInfo As Boolean
		Dim bCanUserDeleteInfo As Boolean
		' Both permissions are read once here and applied near the end, for open ICS document and
		' page notes, to the Delete button and to the editable controls.
		bCanUserEditInfo = mcSecurity.CheckOperation(PermPosOperation.ngICSCreateQuickNotesSecure)
		bCanUserDeleteInfo = mcSecurity.CheckOperation(PermPosOperation.ngICSDeleteQuickNotesSecure)

		' Runs before the History branch, which reads msSigEventMsg, msSigEventPreMod,
		' msSigEventPostMod and the created-by, date and time fields whenever msSigEventID is set.
		If msSigEventID <> vbNullString Then
			GetSigEventInfo((msSigEventID))
		End If

		' A comparison assigned to a Boolean, so an empty msCreateDate marks a new record. This
		' picks the new-record SQL step in the If mbNew block further down instead of the
		' load-existing step.
		mbNew = msCreateDate = vbNullString

		' Default placement puts the buttons 40 pixels above the form's bottom edge. With a Height
		' of 400 and a Delete height of 25, the buttons' Top is 335. Modes re-laid out below
		' replace this.
		cmdDelete.Top = CInt(Height - cmdDelete.Height - (40.0))
        cmdPrint.Top = cmdDelete.Top
        cmdOK.Top = cmdDelete.Top
        cmdCancel.Top = cmdDelete.Top

        ' Cancel is placed 20 pixels in from the right edge and OK 5 pixels to its left. imgChart
        ' lines up with Cancel's right edge plus 6.
        cmdCancel.Left = CInt(Width - cmdCancel.Width - (20.0))
        cmdOK.Left = CInt(cmdCancel.Left - cmdOK.Width - (5.0))
        imgChart.Left = cmdCancel.Width + cmdCancel.Left - imgChart.Width + 6


        ' The first pass handles layout only. Note modes show the user-note combo and the two
        ' put-text buttons, and alert layout depends on an enterprise preference.
        Select Case meMode
            Case SystemFormsNoteMode.ngSysFormNewChartNote, SystemFormsNoteMode.ngSysFormNewICSDocNote, SystemFormsNoteMode.ngSysFormNewICSPageNote, SystemFormsNoteMode.ngSysFormNewEncounterNote, SystemFormsNoteMode.ngSysFormOpenEncounterNote
                lblInfo15.Visible = False
                cboPractices.Enabled = False
                cboPractices.Visible = False
                cmdPutTextHere0.Visible = True
                cmdPutTextHere1.Visible = True

                ' The controls are stacked from the subject box down: each label sits 5 pixels
                ' below the control above it, and each input sits 1 pixel below its label. The
                ' note entry then stretches down to 5 pixels above NgepmHelpUserNote.
                lblInfo16.Top = txtSubjectBox.Top + txtSubjectBox.Height + 5
                cboUserNote.Top = lblInfo16.Top + lblInfo16.Height + 1

                lblInfo13.Top = cboUserNote.Top + cboUserNote.Height + 5
				txtNoteEntry.Top = lblInfo13.Top + lblInfo13.Height + 1
				txtNoteEntry.Height = NgepmHelpUserNote.Top - txtNoteEntry.Top - 5

                ' Both put-text buttons are 27 by 27 squares placed 5 pixels right of the box they
                ' sit beside.
                cmdPutTextHere0.Top = txtSubjectBox.Top
                cmdPutTextHere0.Left = txtSubjectBox.Left + txtSubjectBox.Width + 5
                cmdPutTextHere0.Height = 27
                cmdPutTextHere0.Width = 27

                cmdPutTextHere1.Top = txtNoteEntry.Top
                cmdPutTextHere1.Left = txtNoteEntry.Left + txtNoteEntry.Width + 5
                cmdPutTextHere1.Height = 27
                cmdPutTextHere1.Width = 27

                tipToolTip.SetToolTip(cmdPutTextHere0, "Put user note description here")
                tipToolTip.SetToolTip(cmdPutTextHere1, "Put user note description here")

                ' The button row is moved to 10 pixels below the hidden practices combo's
                ' position. The form height is then cut to 50 pixels under the buttons, which
                ' replaces the bottom-anchored placement above.
                cmdDelete.Top = cboPractices.Top + cboPractices.Height + 10
                cmdPrint.Top = cmdDelete.Top
                cmdOK.Top = cmdDelete.Top
                cmdCancel.Top = cmdDelete.Top
                Height = cmdDelete.Top + cmdDelete.Height + 50
			Case SystemFormsNoteMode.ngSysFormOpenAlert, SystemFormsNoteMode.ngSysFormNewAlert
				If meMode = SystemFormsNoteMode.ngSysFormOpenAlert Or meMode = SystemFormsNoteMode.ngSysFormNewAlert Then
					' When alerts may not cover all practices, the practices and user-note
					' controls are hidden. The alert text then stretches down to 5 pixels above
					' fraCreated.
					If mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ngAllowAlertsAllPractices, False) = False Then
						lblInfo15.Visible = False
						cboPractices.Enabled = False
						cboPractices.Visible = False
						cboUserNote.Visible = False
                        cmdPutTextHere0.Visible = False
                        cmdPutTextHere1.Visible = False
						lblInfo16.Visible = False
						NgepmHelpUserNote.Visible = False

						lblInfo13.Top = txtSubjectBox.Top + txtSubjectBox.Height + 5
						txtNoteEntry.Top = lblInfo13.Top + lblInfo13.Height + 1
						txtNoteEntry.Height = fraCreated.Top - 5 - txtNoteEntry.Top

						cmdDelete.Top = cboPractices.Top + cboPractices.Height + 10
                        cmdPrint.Top = cmdDelete.Top
                        cmdOK.Top = cmdDelete.Top
                        cmdCancel.Top = cmdDelete.Top
                        Height = cmdDelete.Top + cmdDelete.Height + 50
					Else
                        ' When the preference is on, only the put-text buttons move, placed beside
                        ' cboUserNote. The buttons keep the default bottom placement.
                        cmdPutTextHere0.Top = txtSubjectBox.Top
                        cmdPutTextHere0.Left = cboUserNote.Left + cboUserNote.Width + 5
                        cmdPutTextHere0.Height = 27
                        cmdPutTextHere0.Width = 27

                        cmdPutTextHere1.Top = txtNoteEntry.Top
                        cmdPutTextHere1.Left = cboUserNote.Left + cboUserNote.Width + 5
                        cmdPutTextHere1.Height = 27
                        cmdPutTextHere1.Width = 27

                    End If
				End If
		End Select

		' The second pass sets the caption and checks the required ids. It then runs each mode's
		' first SQL step; encounter, chart and ICS notes share step 1.
		Select Case meMode
			Case SystemFormsNoteMode.ngSysFormOpenEncounterNote, SystemFormsNoteMode.ngSysFormNewEncounterNote
				Text = "Patient Notes"
				' Encounter notes need both a person id and an encounter id. Without either, OK
				' and Delete are disabled and the method returns at once, which skips the
				' user-note load and all checkbox setup below.
				If (Len(msPersonID) = 0) OrElse (Len(msEncounterID) = 0) Then
					mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, "")
					cmdOK.Enabled = False
					cmdDelete.Enabled = False
					Cursor.Current = Cursors.Default
					Exit Sub
				End If
                SQL(1)
            Case SystemFormsNoteMode.ngSysFormOpenChartNote, SystemFormsNoteMode.ngSysFormNewChartNote
                Text = "Quicknote"
                SQL(1)
            Case SystemFormsNoteMode.ngSysFormNewICSDocNote, SystemFormsNoteMode.ngSysFormOpenICSDocNote
                Text = "Quicknote: Document Notes"
                SQL(1)
            Case SystemFormsNoteMode.ngSysFormNewICSPageNote, SystemFormsNoteMode.ngSysFormOpenICSPageNote
                Text = "Quicknote: Page Notes"
                SQL(1)
            Case SystemFormsNoteMode.ngSysFormOpenAlert, SystemFormsNoteMode.ngSysFormNewAlert
                ' The source type selects the alert caption: "A" gives Account, "C" gives Chart,
                ' and any other value, including empty, gives Patient.
                If msSourceType = "A" Then
                    Text = "Account Alert"
                ElseIf msSourceType = "C" Then
                    Text = "Chart Alert"
                Else
                    Text = "Patient Alert"
                End If
				lblInfo12.Text = "Alert"
				lblInfo13.Text = "Alert Entry"
				cmdDelete.Enabled = False
				cmdDelete.Visible = False
				' The subject box is narrowed to 227 so the expiration date picker and its label
				' fit at left 241. The picker and label are hidden again further down for every
				' non-alert mode.
				txtSubjectBox.Width = 227
				cmdPrint.Visible = False
				With mmdtExpirationDate
					.Width = 82
					.Height = 21
					.Top = 22
					.Left = 241
					.Visible = True
					.Enabled = True
				End With
				With lblInfo14
					.Top = 8
					.Left = 241
					.Visible = True
				End With
				' Alerts need both a source id and a source type; if either is missing, the form
				' stays open with OK and Delete disabled.
				If (msSourceID = vbNullString) Or (msSourceType = vbNullString) Then
					mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, "")
					cmdOK.Enabled = False
					cmdDelete.Enabled = False
					Cursor.Current = Cursors.Default
					Exit Sub
				End If
                SQL(13)
            ' A read-only view. Text comes from one of three sources in order: the pipe-delimited
            ' msSigEvent string, then the msSigEvent* fields when msSigEventID is set, and
            ' otherwise the selected row of mclstHistory.
            Case SystemFormsNoteMode.ngSysFormHistory
                Text = "History"
                cmdOK.Visible = False
                cmdDelete.Visible = False
                fraModified.Visible = False
                With cmdCancel
                    .Text = "&Close"
                    .Enabled = True
                    .Visible = True
                End With
                With txtSubjectBox
                    .Enabled = False
                    If msSigEvent <> vbNullString Then
                        ' msSigEvent is split on "|" by position: piece 1 is the message, pieces 2
                        ' and 3 the before and after values, piece 4 the creator and piece 5 the
                        ' timestamp.
                        .Text = mcMisc.StringParse((msSigEvent), "|", 1, 1)
                    Else
                        If msSigEventID <> vbNullString Then
                            .Text = (msSigEventMsg)
                        Else
                            .Text = CStr(mclstHistory.TextMatrix(mclstHistory.ListIndex, 3))
                        End If
                    End If
                End With
                With txtNoteEntry
                    .Enabled = False
                    If msSigEvent <> vbNullString Then
                        ' The before/after layout is used when either piece is non-empty, and the
                        ' missing side shows N/A. For example, piece 2 "x" with an empty piece 3
                        ' gives "Before: x", a line break, and "After: N/A". When both pieces are
                        ' empty, piece 1 is shown alone.
                        If Len(mcMisc.StringParse((msSigEvent), "|", 2, 2)) > 0 Or Len(mcMisc.StringParse((msSigEvent), "|", 3, 3)) > 0 Then
                            If Len(mcMisc.StringParse((msSigEvent), "|", 2, 2)) > 0 Then
                                .Text = "Before: " & mcMisc.StringParse((msSigEvent), "|", 2, 2)
                            Else
                                .Text = ("Before: N/A")
                            End If
                            If Len(mcMisc.StringParse((msSigEvent), "|", 3, 3)) > 0 Then
                                .Text = .Text & ControlChars.CrLf & "After: " & mcMisc.StringParse((msSigEvent), "|", 3, 3)
                            Else
                                .Text = .Text & ControlChars.CrLf & "After: N/A"
                            End If
                        Else
                            .Text = mcMisc.StringParse((msSigEvent), "|", 1, 1)
                        End If
                    Else
                        If msSigEventID <> vbNullString Then
                            If msSigEventPostMod = vbNullString And msSigEventPreMod = vbNullString Then
                                .Text = (msSigEventMsg)
                            Else
                                If msSigEventPreMod <> vbNullString Then
                                    .Text = "Before: " & msSigEventPreMod
                                Else
                                    .Text = ("Before: N/A")
                                End If
                                If msSigEventPostMod <> vbNullString Then
                                    .Text = .Text & ControlChars.CrLf & "After: " & msSigEventPostMod
                                Else
                                    .Text = .Text & ControlChars.CrLf & "After: N/A"
                                End If
                            End If
                        Else
                            ' In the grid fallback, columns 4 and 5 hold the before and after
                            ' values and column 3 holds the plain message. All are read from the
                            ' row at ListIndex.
                            If Len(mclstHistory.TextMatrix(mclstHistory.ListIndex, 4)) > 0 Or Len(mclstHistory.TextMatrix(mclstHistory.ListIndex, 5)) > 0 Then
                                If Len(mclstHistory.TextMatrix(mclstHistory.ListIndex, 4)) > 0 Then
                                    .Text = "Before: " & mclstHistory.TextMatrix(mclstHistory.ListIndex, 4)
                                Else
                                    .Text = "Before: N/A"
                                End If
                                If Len(mclstHistory.TextMatrix(mclstHistory.ListIndex, 5)) > 0 Then
                                    .Text = .Text & ControlChars.CrLf & "After: " & mclstHistory.TextMatrix(mclstHistory.ListIndex, 5)
                                Else
                                    .Text = .Text & ControlChars.CrLf & "After: N/A"
                                End If
                            Else
                                .Text = CStr(mclstHistory.TextMatrix(mclstHistory.ListIndex, 3))
                            End If
                        End If
                    End If
                End With
                If msSigEvent <> vbNullString Then
                    lblInfo3.Text = mcMisc.StringParse((msSigEvent), "|", 4, 4)
                    ' The date is the first 10 characters of piece 5. The time is the second and
                    ' third space-separated words of that same piece.
                    lblInfo4.Text = Mid(CStr(mcMisc.StringParse((msSigEvent), "|", 5, 5)), 1, 10)
                    lblInfo5.Text = mcMisc.StringParse(CStr(mcMisc.StringParse((msSigEvent), "|", 5, 5)), " ", 2, 3)
                Else
                    If msSigEventID <> vbNullString Then
                        lblInfo3.Text = msSigEventCreatedBy
                        lblInfo4.Text = msSigEventCreateDate
                        lblInfo5.Text = msSigEventCreateTime
                    Else
                        lblInfo3.Text = CStr(mclstHistory.TextMatrix(mclstHistory.ListIndex, 2))
                        ' Grid column 0 is formatted by DBFormat and parsed with
                        ' Convert.ToDateTime. A value that won't parse raises an error that goes
                        ' to PROC_ERR, leaving the creator label set but the date and time labels
                        ' unfilled.
                        cDt = Convert.ToDateTime(mcODBC.DBFormat((mclstHistory.TextMatrix(mclstHistory.ListIndex, 0)), TransTypeFormat.MMFormatDateTime, True))
                        lblInfo4.Text = cDt.ToString("MM/dd/yyyy")
                        lblInfo5.Text = mcODBC.DBFormat((mclstHistory.TextMatrix(mclstHistory.ListIndex, 0)), TransTypeFormat.mmFormatDateTimeTime, True)
                    End If
                End If
                cmdPrint.Visible = False
            ' Charge notes show only the note entry, prefilled from ChargeNote and capped at 255
            ' characters. No SQL step runs in this pass.
            Case SystemFormsNoteMode.ngSysFormChargeNote
                Text = "Charge Notes "
                lblInfo12.Visible = False
                txtSubjectBox.Visible = False
                fraCreated.Visible = False
                fraModified.Visible = False
                With txtNoteEntry
                    .MaxLength = 255
                    .Enabled = True
                    .Text = ChargeNote
                End With
                cmdPrint.Visible = False
            Case SystemFormsNoteMode.ngSysFormOpenAccountNote, SystemFormsNoteMode.ngSysFormNewAccountNote
                ' The source type "I" gives an invoice caption; "A" and every other value give an
                ' account caption.
                If msSourceType = "A" Then
                    Text = "Account Note"
                ElseIf msSourceType = "I" Then
                    Text = "Invoice Note"
                Else
                    Text = "Account Note"
                End If
                SQL(17)
        End Select

        ' New records run the new-record step (8 for notes, 12 for alerts) and keep Delete
        ' disabled, since nothing exists to delete yet. ICS new notes also disable Print.
        If mbNew Then
            Select Case meMode
                Case SystemFormsNoteMode.ngSysFormOpenEncounterNote, SystemFormsNoteMode.ngSysFormNewEncounterNote
                    SQL(8)
                    cmdDelete.Enabled = False
                Case SystemFormsNoteMode.ngSysFormOpenChartNote, SystemFormsNoteMode.ngSysFormNewChartNote
                    SQL(8)
                    cmdDelete.Enabled = False
				Case SystemFormsNoteMode.ngSysFormOpenAlert, SystemFormsNoteMode.ngSysFormNewAlert
					SQL(12)
                Case SystemFormsNoteMode.ngSysFormNewICSDocNote, SystemFormsNoteMode.ngSysFormOpenICSDocNote
                    SQL(8)
                    cmdPrint.Enabled = False
                    cmdDelete.Enabled = False
                Case SystemFormsNoteMode.ngSysFormNewICSPageNote, SystemFormsNoteMode.ngSysFormOpenICSPageNote
                    SQL(8)
                    cmdPrint.Enabled = False
                    cmdDelete.Enabled = False
                Case SystemFormsNoteMode.ngSysFormOpenAccountNote, SystemFormsNoteMode.ngSysFormNewAccountNote
                    SQL(8)
                    cmdDelete.Enabled = False
            End Select
        Else
            ' Existing records enable Delete only when the matching sealed flag is false, then run
            ' the load step for their type.
            Select Case meMode
                Case SystemFormsNoteMode.ngSysFormOpenEncounterNote, SystemFormsNoteMode.ngSysFormNewEncounterNote
                    cmdDelete.Enabled = (mbEncounterNoteSealed = False)
                    SQL(2)
                Case SystemFormsNoteMode.ngSysFormOpenChartNote, SystemFormsNoteMode.ngSysFormNewChartNote
                    cmdDelete.Enabled = (mbQuickNoteSealed = False)
                    SQL(3)
                Case SystemFormsNoteMode.ngSysFormOpenICSDocNote, SystemFormsNoteMode.ngSysFormOpenICSPageNote
                    cmdDelete.Enabled = (mbICSNoteSealed = False) And mcSecurity.CheckOperation(PermPosOperation.ngICSDeleteQuickNotesSecure)
                    cmdOK.Enabled = mcSecurity.CheckOperation(PermPosOperation.ngICSCreateQuickNotesSecure)
                    SQL(22)
                ' MCS notes are read-only responses. msFolder is compared with the upper-cased
                ' folder constants, so it must arrive in upper case to set the caption.
                Case SystemFormsNoteMode.ngSysFormMCSNote
                    SQL(3)
                    If msFolder = UCase(mcMisc.mmChartNoteReferral) Then Text = mcMisc.mmChartNoteReferral
                    If msFolder = UCase(mcMisc.mmChartNoteEligibility) Then Text = mcMisc.mmChartNoteEligibility
                    txtSubjectBox.Text = "Eligibility/Referral Response"
                    txtSubjectBox.ReadOnly = True
                    txtNoteEntry.ReadOnly = True
                    cmdOK.Visible = False
                    cmdCancel.Text = "&Close"
                Case SystemFormsNoteMode.ngSysFormOpenAlert, SystemFormsNoteMode.ngSysFormNewAlert
                    ' With the all-practices preference on, an existing open alert keeps its
                    ' practice locked.
                    cmdDelete.Enabled = True
                    SQL(9)
                    If mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ngAllowAlertsAllPractices, False) AndAlso meMode = SystemFormsNoteMode.ngSysFormOpenAlert Then
                        cboPractices.Enabled = False
                    End If
                Case SystemFormsNoteMode.ngSysFormOpenAccountNote, SystemFormsNoteMode.ngSysFormNewAccountNote
                    cmdDelete.Enabled = (mbAccountNoteSealed = False)
                    SQL(14)
            End Select
        End If

		' Only the two alert modes keep the expiration date picker and its label shown.
		If (meMode = SystemFormsNoteMode.ngSysFormOpenAlert) = False And (meMode = SystemFormsNoteMode.ngSysFormNewAlert) = False Then
			With mmdtExpirationDate
				.Visible = False
				.Enabled = False
			End With
			lblInfo14.Visible = False
		End If

		' Builds the query that fills cboUserNote with the current user's saved descriptions in
		' alphabetical order. The product flag column is ics_ind for the ICS product and epm_ind
		' otherwise, including when mcSecurity is Nothing.
		With mcTrans
			.Init()

			.Trans = "SELECT"
			.Table = "user_image_desc_mstr"
			.Columns = "description"
			' Single quotes are doubled so the user name stays one SQL string literal, for example
			' ab'c becomes ab''c.
			.Where = "WHERE user_id = '" + Replace(mcMisc.User, "'", "''") + "'"
            If Not mcSecurity Is Nothing Then
                If mcSecurity.ProductID = GalraNo.Shared.Licensing.License.Product.ngICS Then
                    .Where = .Where + " AND ics_ind = 'Y' "
                Else
                    .Where = .Where + " AND epm_ind = 'Y' "
                End If
            Else
                .Where = .Where + " AND epm_ind = 'Y' "
            End If
			.OrderBy = "ORDER BY description"
			.FormatCol(0) = TransTypeFormat.mmFormatInt + 10000
		End With

		Dim istBox As Short
		istBox = mcODBC.DBTransMulti(cboUserNote, mcTrans, iListIndex, iUserLen)

        ' New notes show an enabled seal box only when the user has the seal right; otherwise the
        ' box keeps whatever state the designer gave it.
        If (meMode = SystemFormsNoteMode.ngSysFormNewAccountNote _
            Or meMode = SystemFormsNoteMode.ngSysFormNewChartNote _
            Or meMode = SystemFormsNoteMode.ngSysFormNewEncounterNote _
            Or meMode = SystemFormsNoteMode.ngSysFormNewICSDocNote _
            Or meMode = SystemFormsNoteMode.ngSysFormNewICSPageNote) _
            AndAlso mcSecurity.CheckOperation(PermPosOperation.ngSealChartNotesSecure) = True Then
            chkSeal.Enabled = True
            chkSeal.Visible = True
        ElseIf meMode = SystemFormsNoteMode.ngSysFormOpenAccountNote _
            Or meMode = SystemFormsNoteMode.ngSysFormOpenChartNote _
            Or meMode = SystemFormsNoteMode.ngSysFormOpenEncounterNote _
            Or meMode = SystemFormsNoteMode.ngSysFormOpenICSDocNote _
            Or meMode = SystemFormsNoteMode.ngSysFormOpenICSPageNote Then

            ' A sealed note shows as checked, and it can be unsealed only from the "CHART NOTES"
            ' folder by a user with the unseal right. An unsealed chart note stays locked for
            ' users without the seal right.
            If IsNoteSealed(msPersonID, msNoteID) = True Then
                chkSeal.CheckState = CheckState.Checked

                If msFolder = "CHART NOTES" And mcSecurity.CheckOperation(PermPosOperation.ngUnSealChartNotesSecure) = True Then
                    chkSeal.Enabled = True
                    chkSeal.Visible = True
                Else
                    chkSeal.Enabled = False
                    chkSeal.Visible = True
                End If
            Else
                If (meMode = SystemFormsNoteMode.ngSysFormNewChartNote Or meMode = SystemFormsNoteMode.ngSysFormOpenChartNote) Then
                    If mcSecurity.CheckOperation(PermPosOperation.ngSealChartNotesSecure) = False Then
                        chkSeal.Enabled = False
                    End If
                End If
            End If
        Else
            chkSeal.Enabled = False
            chkSeal.Visible = False
        End If

        ' Only ICS document, ICS page and chart notes offer the non-printable option, and it
        ' starts unchecked; open notes then load its real state below.
        If meMode = SystemFormsNoteMode.ngSysFormNewICSDocNote _
        Or meMode = SystemFormsNoteMode.ngSysFormNewICSPageNote _
        Or meMode = SystemFormsNoteMode.ngSysFormNewChartNote _
        Or meMode = SystemFormsNoteMode.ngSysFormOpenICSDocNote _
        Or meMode = SystemFormsNoteMode.ngSysFormOpenICSPageNote _
        Or meMode = SystemFormsNoteMode.ngSysFormOpenChartNote Then
            chkNonPrintableNote.Enabled = True
            chkNonPrintableNote.Visible = True
            chkNonPrintableNote.CheckState = CheckState.Unchecked
        Else
            chkNonPrintableNote.Enabled = False
            chkNonPrintableNote.Visible = False
        End If

        If meMode = SystemFormsNoteMode.ngSysFormOpenICSDocNote _
        Or meMode = SystemFormsNoteMode.ngSysFormOpenChartNote _
        Or meMode = SystemFormsNoteMode.ngSysFormOpenICSPageNote Then
            ' Print is enabled only when the note is printable and mbICSDocTypePrintable is true;
            ' a note marked non-printable always disables Print.
            If IsPrintableNote() Then
                chkNonPrintableNote.CheckState = CheckState.Unchecked
                If mbICSDocTypePrintable Then
                    cmdPrint.Enabled = True
                Else
                    cmdPrint.Enabled = False
                End If
            Else
                chkNonPrintableNote.CheckState = CheckState.Checked
                cmdPrint.Enabled = False
            End If

            Dim sNoteUserID As String
            sNoteUserID = GetNoteCreater(msNoteID)

            ' Administrators may always toggle non-printable. Other users may toggle it only on
            ' notes they created, and it stays disabled when no creator id is found.
            If checkIfAdminUser(mcMisc.User) = True Then
                chkNonPrintableNote.Enabled = True
            Else
                chkNonPrintableNote.Enabled = False
                If sNoteUserID <> vbNullString Then
                    If sNoteUserID = mcMisc.User Then
                        chkNonPrintableNote.Enabled = True
                    Else
                        chkNonPrintableNote.Enabled = False
                    End If
                End If
            End If

            ' This runs after the earlier sealed-based delete setting for ICS notes and keeps the
            ' sealed check, so for open ICS notes both the seal and the delete right decide.
            If meMode = SystemFormsNoteMode.ngSysFormOpenICSDocNote _
        Or meMode = SystemFormsNoteMode.ngSysFormOpenICSPageNote Then
                If bCanUserDeleteInfo = True Then
                    cmdDelete.Enabled = (mbICSNoteSealed = False)
                Else
                    cmdDelete.Enabled = False
                End If

                ' Without the create right, an open ICS note becomes read-only: OK and every
                ' editing control are disabled.
                If bCanUserEditInfo = False Then
                    chkNonPrintableNote.Enabled = False
                    cmdOK.Enabled = False
                    chkSeal.Enabled = False
                    txtNoteEntry.Enabled = False
                    txtSubjectBox.Enabled = False
                    cboUserNote.Enabled = False
                End If
            End If
        ElseIf meMode = SystemFormsNoteMode.ngSysFormNewChartNote Then
            ' A new chart note cannot be printed.
            cmdPrint.Enabled = False
        End If

        PROC_EXIT:
        Exit Sub

        PROC_ERR:
        ' Reports the error with the form's type name and this method's name, then resumes at
        ' PROC_EXIT, so the setup after the failing line is skipped.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMPopulateControls")
        Resume PROC_EXIT
    End Sub

End Class
