' Runs the insurance card maintenance form's save, its load sequence, and the payer lookups these
' rely on. The OK handler runs a fixed chain of checks (ids, field validation, duplicate payer
' search, policy and group number formats, dates, copay and deductible rules); any failure jumps
' to CleanUp with nothing written. If every check passes, it writes the person payer row and then
' either closes the form or, for a presaved new card, switches the form to open mode.
' DuplicatePayer can replace msPayerID with an existing payer that the user picks, and
' UpdateInsCardPayerID later writes that id back to person_payer. Form state shared across these
' methods includes meMode, mbDirty, mbPresaveNewIns, mbNameAddrPhoneDirty and
' mbPayerMaintReloaded.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Search
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.WhoWhen


Partial Friend Class frmAMIns
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Save handler. Each check that fails jumps to CleanUp, which leaves the form open and writes
    ''' nothing, so the order of the checks decides which message the user sees first.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        Dim sDBNow As String

        Dim sMsg As String
        Dim iAnswer As Short

        Dim sExpDate As String
        Dim sEffDate As String

        Dim bCancel As Boolean

        Dim iReturn As Short

        ' These three point at either the practice-level or the plan-level controls, so every
        ' copay and deductible check below reads whichever set is active.
        Dim copay As MITAREXMaskedCurrencyBoxEx
        Dim ind As MITAREXMaskedLongBoxEx
        Dim deduct As MITAREXMaskedCurrencyBoxEx

        ''use the correct set of hotspots and labels
        If (mbPractLevelInsContract = True) Then
            copay = txtPracCoPay
            deduct = txtPracDeductible
            ind = txtPracCopayPercent
        Else
            copay = txtCoPay
            deduct = txtDeductible
            ind = txtCopayPercent
        End If


        'Check to make sure the person ID and the payer ID are present
        If ((msPayerID.Length = 0) Or (msPersonID.Length = 0)) Then
            ' Both ids are needed by the later SQL writes and payer lookups, so the save stops
            ' here when either one is empty.
            mcMisc.ShowMessageBox("Internal coding error." & ControlChars.NewLine & "The person id or payer id for this insurance is missing. Insurance information not saved.", MsgBoxStyle.Exclamation, "")
            GoTo CleanUp
        End If

        'validate data
        If ValidateData(True) = False Then
            ' ValidateData is called with True here and with False during load; a False return
            ' stops the save.
            GoTo CleanUp
        End If

        If mcODBC.GetPracticePref(PreferenceKeyID.ngPrefPresaveInsCardToPayerMstr, False) Then
            ' The duplicate search runs for a new card that has not been presaved, or for an open
            ' card that was presaved, and only when name, address or phone were edited. For
            ' example, meMode = ngModeOpen with mbPresaveNewIns = True and mbNameAddrPhoneDirty =
            ' True runs the search.
            If ((meMode = InsListMode.ngModeNew And (Not mbPresaveNewIns)) Or (meMode = InsListMode.ngModeOpen And mbPresaveNewIns)) And _
                mbNameAddrPhoneDirty Then

                ' The search runs only when the plan name is editable, the same test that enables
                ' txtPlanName on load.
                If PlanNameOverrideInd() Then
                    ' A True result means the user picked an existing payer, and DuplicatePayer
                    ' has already put that payer's id in msPayerID.
                    If DuplicatePayer(bCancel) Then
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                        mbPayerMaintReloaded = True

                        ReloadPayerMaint()

                        'Need to wipe out the payer info that is being saved with insurance infomation, person_payer must point to the payer level information
                        mbNameAddrPhoneDirty = False

                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

                        ' Without presave, the save ends here after the reload, and the form stays
                        ' open showing the chosen payer.
                        If (mbPresaveNewIns = False) Then
                            GoTo CleanUp
                        End If
                    Else
                        ' bCancel is set only when the user answers Cancel to DuplicatePayer's
                        ' confirmation prompt.
                        If bCancel = True Then
                            GoTo CleanUp
                        End If
                    End If
                End If
            End If

        End If

        '**********  POLICY NBR  ***********
        If (msPolNbrFormatID <> vbNullString) Then
            ' The format is checked when the number is required or has been typed in, so a blank
            ' optional number passes. The save stops whether or not the user chooses to view the
            ' valid formats.
            If ((mbReqPolNbr Or txtPolicyNbr.Text <> vbNullString) _
                    AndAlso (Not CheckFormat(txtPolicyNbr.Text, msPolNbrFormatID))) Then

                iReturn = mcMisc.ShowMessageBox("You have entered an invalid Policy Number. " & vbCrLf & "Would you like to view the valid formats for this payer?", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "")

                If (iReturn = MsgBoxResult.Yes) Then
                    Using objPolFormat As New frmInsNbrFormat(mcMisc, mcODBC, Nothing, mcPlaybook, Nothing, Nothing, Nothing)
                        With objPolFormat
                            .KeyID = msPolNbrFormatID
                            .Go()
                        End With
                    End Using
                End If
                GoTo CleanUp
            End If

        End If

        '**********  GROUP NBR  ***********
        If (msGrpNbrFormatID <> vbNullString) Then
            ' Follows the same rule as the policy number, using the group number's format id and
            ' required flag.
            If ((mbReqGrpNbr Or txtGroupNbr.Text <> vbNullString) _
                    AndAlso Not CheckFormat(txtGroupNbr.Text, msGrpNbrFormatID)) Then

                iReturn = mcMisc.ShowMessageBox("You have entered an invalid Group Number. " & vbCrLf & "Would you like to view the valid formats for this payer?", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "")

                If (iReturn = MsgBoxResult.Yes) Then
                    Using objGrpFormat As New frmInsNbrFormat(mcMisc, mcODBC, Nothing, mcPlaybook, Nothing, Nothing, Nothing)
                        With objGrpFormat
                            .KeyID = msGrpNbrFormatID
                            .Go()
                        End With
                    End Using
                End If
                GoTo CleanUp
            End If
        End If

        ' ** verify that the expiration and effective dates are not backwards
        If ((meMode <> InsListMode.ngModeNew) And (mbDirty = False)) Then
            ' An existing card with no changes is handled like Cancel and nothing is written. The
            ' format checks above still run first, so a bad stored number blocks even an unchanged
            ' card.
            cmdCancel_Click(cmdCancel, New System.EventArgs())
            GoTo CleanUp
        End If

        If txtExpDate.CtlText <> mmBlankDate Then
            ' Rearranges the MM/DD/YYYY text (year at characters 7-10, month at 1-2, day at 4-5)
            ' into YYYYMMDD, so a plain string comparison orders the dates chronologically.
            sExpDate = Mid(txtExpDate.CtlText, 7, 4) & Mid(txtExpDate.CtlText, 1, 2) & Mid(txtExpDate.CtlText, 4, 2)
            sDBNow = mcODBC.DBGetDateTime("YYYYMMDD")
            ' An expired plan only produces a warning, and the save continues.
            If sDBNow > sExpDate Then
                iReturn = mcMisc.ShowMessageBox("Changes are being saved to an expired plan.", MsgBoxStyle.Exclamation, "")
            End If
            ' The effective date is compared only when an expiration date is present. An effective
            ' date later than the expiration date stops the save.
            If txtEffDate.CtlText <> mmBlankDate Then
                sEffDate = Mid(txtEffDate.CtlText, 7, 4) & Mid(txtEffDate.CtlText, 1, 2) & Mid(txtEffDate.CtlText, 4, 2)
                If sEffDate > sExpDate Then
                    iReturn = mcMisc.ShowMessageBox("The effective date cannot be greater than the expiration date.", MsgBoxStyle.Exclamation, "")
                    GoTo CleanUp
                End If
            End If
        End If

        ' A blank percent becomes 0 so that the CDec calls below do not fail on an empty string.
        If Trim(ind.Text) = vbNullString Then
            ind.Text = 0
        End If
        ' This first branch accepts any positive deductible paired with any form of copay entry.
        ' Or and And do not short-circuit, so every CDec in this condition is evaluated.
        If (CDec(deduct.Text) > 0 And ((CDec(copay.Text) > 0) Or (CDec(ind.Text) > 0) Or Not cboCopay.ListIndex = -1 Or Not cboPracCopayAmt.ListIndex = -1 _
                                 Or cboEncounterCopayAmt.CtlText.Length > 0 Or Not cboOverridePatCopay.ListIndex = -1)) Then
            '  OK
        ElseIf msDeductible = "N" And msCoPay = "N" Then

            '  OK
        Else
            ' The requirement prompt is skipped for the presave of a new card.
            If (Not (mbPresaveNewIns And meMode = InsListMode.ngModeNew)) Then
                Dim bDeduct, bCopay As Boolean
                bDeduct = False
                bCopay = False

                ' The branches are tried in order. If both fields are required and both are empty,
                ' one combined message is shown. Otherwise a missing deductible is reported before
                ' a missing copay. For example, msDeductible = "Y" with deduct 0 and msCoPay = "Y"
                ' with copay 10 gives the deductible message.
                If (msDeductible = "Y" And CDec(deduct.Text) = 0 And msCoPay = "Y" And cboCopay.ListIndex < 0 And cboEncounterCopayAmt.CtlText.Length = 0 And cboPracCopayAmt.ListIndex < 0 And cboOverridePatCopay.ListIndex < 0 And CDec(copay.Text) = 0 And CDec(ind.Text) = 0) Then
                    sMsg = "The CoPay and Deductible fields are required entries for this contract.  Are you sure you want to leave this screen?"
                    bDeduct = True
                ElseIf (msDeductible = "Y" And CDec(deduct.Text) = 0) Then
                    sMsg = "The deductible field is a required entry for this contract. Are you sure you want to leave this screen?"
                    bDeduct = True
                ElseIf (msCoPay = "Y" And cboCopay.ListIndex < 0 And cboPracCopayAmt.ListIndex < 0 And cboEncounterCopayAmt.CtlText.Length = 0 And cboOverridePatCopay.ListIndex < 0 And CDec(copay.Text) = 0 And CDec(ind.Text) = 0 And txtEncounterCopayAmt.Text.Length = 0) Then
                    sMsg = "The copay field is a required entry for this contract. Are you sure you want to leave this screen?"
                    bCopay = True
                End If

                If (bDeduct = True Or bCopay = True) Then
                    ' DefaultButton2 makes No the default answer. No returns the user to the first
                    ' tab to fill in the field, and Yes saves without it.
                    iAnswer = mcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "")
                    If iAnswer = MsgBoxResult.No Then

                        If bDeduct = True Then
                            'clear the message
                            tabIns.CurrTab = 0
                            ' The field gets focus only if its control is visible.
                            If deduct.Visible = True Then
                                deduct.Focus()
                            End If
                        ElseIf bCopay = True Then
                            'clear the message
                            tabIns.CurrTab = 0
                            If copay.Visible = True Then
                                copay.Focus()
                            End If
                        End If

                        GoTo CleanUp
                    End If
                End If
            End If
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' New cards are inserted and open cards updated. Any other mode writes nothing but still
        ' continues below to set the status and close.
        If (meMode = InsListMode.ngModeNew) Then
            SQL(SQLCallTypes.ngSQLInsertPersonPayers)
            SQLActivateDate(SQLCallTypes.ngSQLUpdateActivationDate)
        ElseIf (meMode = InsListMode.ngModeOpen) Then
            SQL(SQLCallTypes.ngSQLUpdatePersonPayers)
            SQLActivateDate(SQLCallTypes.ngSQLUpdateActivationDate)
        End If

        'reset the status to say we saved the info
        msStatus = 3011

        'Get the playbook status and perform the update
        If geSource = SourceApplication.ngSchedule AndAlso msPersonPayerID <> vbNullString Then
            ' The schedule is notified only when the form was opened from it and a person payer id
            ' exists.
            mcPlaybook.MMPostMessage(QBCalls.ngMMScheduleInsCardUpdate, Nothing, New Object() {msPersonPayerID})
        End If

        ' Both dirty flags are cleared after the write, so closing or saving again does not treat
        ' the card as changed.
        mbDirty = False
        mbImageDirty = False

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        'Sept 2007 - changes for front office
        copay = Nothing
        deduct = Nothing
        ' After a presave of a new card the form stays open in open mode, so later saves take the
        ' update path. If a duplicate payer was chosen, the saved row's payer_id is then rewritten
        ' to msPayerID.
        If (mbPresaveNewIns And meMode = InsListMode.ngModeNew) Then
            meMode = InsListMode.ngModeOpen
            ProcessFormMode()
            If mbPayerMaintReloaded Then
                UpdateInsCardPayerID()
            End If
        Else
            Me.Close()
        End If

        Exit Sub

CleanUp:
        copay = Nothing
        deduct = Nothing
    End Sub

    ''' <summary>
    ''' Sets person_payer.payer_id to msPayerID for the row matching both the person id and the
    ''' person payer id. It does nothing when either msPersonPayerID or msPayerID is empty. Single
    ''' quotes in each id are doubled before being placed into the SQL literal.
    ''' </summary>
    Private Sub UpdateInsCardPayerID()

        On Error GoTo ErrHandler


        If (msPersonPayerID = vbNullString) Or (msPayerID = vbNullString) Then GoTo CleanUp
        Dim tsTrans(1) As MITAREXTransTSType

        ' Only element 1 of the transaction array is filled and passed to DBExecManyTS.
        tsTrans(1) = New MITAREXTransTSType

        Dim strSQL As String = "UPDATE person_payer SET payer_id = '" & Replace(msPayerID, "'", "''") & "' WHERE person_id = '" & Replace(msPersonID, "'", "''") & "' and person_payer_id = '" & Replace(msPersonPayerID, "'", "''") & "'"

        tsTrans(1).Sql = strSQL

        mcMisc.Process(mcODBC.DBExecManyTS(tsTrans, False, False))

CleanUp:
        tsTrans = Nothing
        Exit Sub

ErrHandler:
        ' Errors are reported through MMErrorMsg, then the method exits through CleanUp.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateInsCardPayerID")
        GoTo CleanUp

    End Sub

    ''' <summary>
    ''' Searches payer_mstr for other payers that match the typed plan name, address or phone and
    ''' lists them in frmDupePayer. It returns True only when the user picks one, in which case
    ''' msPayerID is replaced. When the user closes the list with status 3006, bCancel reports
    ''' whether they then chose Cancel.
    ''' </summary>
    Private Function DuplicatePayer(ByRef bCancel As Boolean) As Boolean
        Dim asDupePayers(,) As String = Nothing
        Dim iMaxCols As Short
        Dim lDupCount As Integer
        Dim lReturn As Integer
        Dim lReturn2 As Short
        Dim oTrans As MITAREXTransType = New MITAREXTransType

        On Error GoTo ErrHandler
        bCancel = False

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "payer_mstr"
            .Columns = "payer_id, payer_name, address_line_1, city, state, zip, contact_phone"
            ' The opening parenthesis here is closed at the end of the Where, so the OR matches
            ' stay inside the AND conditions. With only a plan name, the result ends in "and
            ' (payer_name = 'X')". The current payer is excluded so it never matches itself.
            .Where = "where nonoverride_payer_name_ind = 'Y' and payer_id <> '" & Replace(msPayerID, "'", "''") & "' and (payer_name = '" & Replace(Trim(txtPlanName.Text), "'", "''") & "'"

            ' The address and phone are added as extra OR matches only when non-blank, so empty
            ' fields never match every payer with an empty value.
            If Trim(txtAddress1.Text) <> vbNullString Then
                .Where = .Where & " or address_line_1 = '" & Replace(Trim(txtAddress1.Text), "'", "''") & "'"
            End If

            If Trim(txtContactPhone.RawData) <> vbNullString Then
                .Where = .Where & " or contact_phone = '" & Replace(Trim(txtContactPhone.RawData), "'", "''") & "'"
            End If

            .Where = .Where & ")"

            .OrderBy = "order by payer_name, address_line_1"
            ' Column 7 is contact_phone, which is shown in phone format in the list.
            .FormatCol(7) = TransTypeFormat.mmFormatPhone
        End With

        lReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asDupePayers, iMaxCols, lDupCount, Nothing))
        If lDupCount > 0 Then
            Using objDupList As New frmDupePayer(mcMisc, mcODBC)
                With objDupList

                    .DupePayersArray = VB6.CopyArray(asDupePayers)
                    .PayerCount = lDupCount

                    .Go()
                    ' 3011 means a payer was chosen from the list. Any status other than 3011 or
                    ' 3006 returns False with bCancel left False.
                    If .Status = 3011 Then
                        msPayerID = .PayerID
                        DuplicatePayer = True
                        GoTo CleanUp
                    ElseIf .Status = 3006 Then

                        lReturn2 = -1

                        DuplicatePayer = False
                        ' OK returns False with bCancel False, so the caller goes on saving the
                        ' typed payer. Cancel stops the caller's save.
                        lReturn2 = mcMisc.ShowMessageBox("Do you wish to use this payer that potentially already exists in the payer master instead of overtyping this plan?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "")
                        If lReturn2 = MsgBoxResult.Cancel Then
                            bCancel = True
                        End If
                    End If

                End With
            End Using

        Else
                DuplicatePayer = False
        End If


CleanUp:
        asDupePayers = Nothing
        oTrans = Nothing
        Exit Function
ErrHandler:
        ' After an error the function returns its default value False, and bCancel keeps whatever
        ' value it had when the error occurred.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "DuplicatePayer")
        GoTo CleanUp

    End Function

    Private Sub cmdDemote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDemote.ClickEvent

        Dim Index As Short = cmdDemote.GetIndex(eventSender)

        ' Demote passes True as MoveInsCard's second argument only for button index 1.
        MoveInsCard(False, Index = 1)

    End Sub

    Private Sub cmdPromote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPromote.ClickEvent

        Dim Index As Short = cmdPromote.GetIndex(eventSender)

        ' Promote passes True as MoveInsCard's second argument only for button index 0.
        MoveInsCard(True, Index = 0)

    End Sub

    Private Sub cmdWhoWhen_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWhoWhen.ClickEvent

        ' mcTrans is a shared form field that is reset here and then filtered to this card's row
        ' by both ids before it is handed to the who/when viewer.
        mcTrans.Init()
        mcTrans.Table = "person_payer"
        mcTrans.Where = "where person_payer_id = '" & Replace(msPersonPayerID, "'", "''") & "' and person_id = '" & Replace(msPersonID, "'", "''") & "'"

        Dim WhoWhenOBJ As MITAREXWhoWhen = New MITAREXWhoWhen(mcMisc, mcODBC)

        With WhoWhenOBJ
            .TransObject = mcTrans

            .Go()
        End With

        WhoWhenOBJ = Nothing

    End Sub

    ''' <summary>
    ''' The load steps run in a fixed order: the controls are reset before data is loaded, the
    ''' card's data is read before ProcessFormMode and LoadInsCard, and the dirty flags are cleared
    ''' only after all population so loading does not count as an edit. Any exception shows one
    ''' message and closes the form.
    ''' </summary>
    Private Sub frmAMIns_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try

            ' mbFormLoading stays True from here until the end of a successful load. If an
            ' exception is thrown, the flag is never cleared.
            mbFormLoading = True

            mbColumnPreferencesDirty = False
            mbPayerMaintReloaded = False

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            If Not mcPlaybook Is Nothing Then
                mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusWorking, Nothing)
            End If

            FormUseObjects()

            ' ** Initialize the form to nothing before anything happens
            InitControls()

            '********* check to see if the person reponsibility should be enabled
            CheckPatResponsiblityEnabled()

            'set up the 1 to many listboxes
            SetupListBoxes()

            PopulateCoverageCombo()

            CheckEncounterCopay()

            FormatEncounterCopay()

            ''Are we opening a contract?
            CheckPracticeLevelIns()
            ' Copay amounts are loaded only when the multi-copay flag is set, because the combo
            ' boxes are used in that case instead of text boxes.
            If mbMultiCopay Then
                LoadCoPays()
            End If

            ' ** Get the information if the transaction is a UC, or NC.
            ' ** Get information from the database if the transaction is NC
            SQL(SQLCallTypes.ngSQLLoadInfo)
            SQLActivateDate(SQLCallTypes.ngSQLSelectActivationDate)

            ClipTextLabel()

            ' ** Process the variables assigned by the form mode
            ProcessFormMode()

            LoadInsCard()

            HideOptions()

            mbDirty = False
            mbImageDirty = False

            With pnlCard
                ' The panel size is recorded after LoadInsCard and before the controls are
                ' positioned.
                mfCardWidth = .Width
                mfCardHeight = .Height
            End With

            PositionControls()

            SetTabOrder()

            txtPlanName.Enabled = PlanNameOverrideInd()
            txtTPLcode.Enabled = True
            SetReqFormatData()

            ' The result is ignored here; validation is only run during load.
            ValidateData(False)

            RearrangeControls()

            ' A starting tab is honored only when the form was called from the encounter payer and
            ' that tab is not 0.
            If CalledFromEncounterPayer AndAlso OpenTab <> 0 Then
                tabIns.CurrTab = OpenTab
            Else
                tabIns.CurrTab = 0
            End If

            If Not mcPlaybook Is Nothing Then
                mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusReady, Nothing)
            End If

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            mbFormLoading = False
        Catch ex As Exception
            mcMisc.ShowMessageBox("An error has occurred while loading Insurance Maintenance.  Please contact technical support.", MsgBoxStyle.Critical, "")
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the copay controls only for new cards. There are four layouts, chosen by the payer
    ''' master copay-percent indicator and by whether the contract is practice level. The amount
    ''' option is always checked first. Without the percent indicator, the percent option is
    ''' disabled. The multi-copay flag shows the combo box in place of the text box. The controls of
    ''' the set that is not in use are hidden.
    ''' </summary>
    Private Sub PositionControls()
        'make the appropriate controls visible

        'Default to first option
        If mbPayerMstrCopayPercentInd Then
            If mbPractLevelInsContract Then
                If meMode = InsListMode.ngModeNew Then
                    optPracCopayType(0).Checked = True
                    txtPracCopayPercent.Visible = False
                    txtPracCoPay.Visible = Not (mbMultiCopay)
                    cboPracCopayAmt.Visible = mbMultiCopay
                    optCopayType(0).Visible = False
                    optCopayType(1).Visible = False
                    lblCopayType.Visible = False
                    txtCopayPercent.Visible = False
                    txtCoPay.Visible = False
                    cboCopay.Visible = False
                End If
            Else
                If meMode = InsListMode.ngModeNew Then
                    optCopayType(0).Checked = True
                    txtCopayPercent.Visible = False
                    txtCoPay.Visible = Not (mbMultiCopay)
                    cboCopay.Visible = mbMultiCopay
                    optPracCopayType(0).Visible = False
                    optPracCopayType(1).Visible = False
                    txtPracCopayPercent.Visible = False
                    txtPracCoPay.Visible = False
                    cboPracCopayAmt.Visible = False
                End If
            End If
        Else
            If mbPractLevelInsContract Then
                If meMode = InsListMode.ngModeNew Then
                    optPracCopayType(0).Checked = True
                    optPracCopayType(1).Enabled = False
                    txtPracCopayPercent.Visible = False
                    txtPracCoPay.Visible = Not (mbMultiCopay)
                    cboPracCopayAmt.Visible = mbMultiCopay
                    optCopayType(0).Visible = False
                    optCopayType(1).Visible = False
                    lblCopayType.Visible = False
                    txtCopayPercent.Visible = False
                    txtCoPay.Visible = False
                    cboCopay.Visible = False
                End If
            Else
                If meMode = InsListMode.ngModeNew Then
                    ' For a plan-level card without the percent option, the copay label and
                    ' options move up to the practice-level frame's top, each placed 1 unit below
                    ' the one before it.
                    lblCopayType.Top = fraPracticeLevel.Top
                    optCopayType(0).Top = lblCopayType.Top + lblCopayType.Height + 1
                    optCopayType(1).Top = optCopayType(0).Top + optCopayType(0).Height + 1
                    txtCoPay.Top = optCopayType(0).Top
                    optCopayType(0).Checked = True
                    optCopayType(1).Enabled = False
                    txtCopayPercent.Visible = False
                    txtCoPay.Visible = Not (mbMultiCopay)
                    cboCopay.Visible = mbMultiCopay
                    optPracCopayType(0).Visible = False
                    optPracCopayType(1).Visible = False
                    txtPracCopayPercent.Visible = False
                    txtPracCoPay.Visible = False
                    cboPracCopayAmt.Visible = False
                End If
            End If
        End If
    End Sub

    Private Sub FormatEncounterCopay()

        If Me.lblOverridePatCopay.Visible Then Exit Sub

        If (Me.lblMaid.Visible = True Or Me.lblBCBSPlanCode.Visible = True Or Me.lblMSP.Visible = True) Then
            Exit Sub
        End If

        If (Me.lblMediGapID.Visible = True) Then Exit Sub


        If mbPractLevelInsContract = True Then
            'no need to resize
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when exactly one practice_payers row exists for this practice and payer
    ''' and its copay_percent_ind is "Y". No rows, or more than one, gives False. Element (1, 1) is
    ''' the first column of the first row.
    ''' </summary>
    Private Function GetPayerMstrCopayInd() As Boolean
        Dim aryCopay(,) As String = Nothing
        Dim lReturn As Short
        Dim lCount As Integer
        Dim lMaxCols As Short
        Dim oTrans As MITAREXTransType = New MITAREXTransType

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "practice_payers"
            .Columns = "copay_percent_ind"
            .Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and payer_id = '" & Replace(msPayerID, "'", "''") & "'"
        End With

        lReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, aryCopay, lMaxCols, lCount, Nothing))
        oTrans = Nothing

        If (lCount = 1) Then
            If (aryCopay(1, 1) = "Y") Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Uses the same lookup pattern as GetPayerMstrCopayInd, but reads
    ''' encounter_payer_copay_req_ind. It returns True only when exactly one row exists and its
    ''' value is "Y".
    ''' </summary>
    Private Function RequirencounterCopay() As Boolean

        Dim aryCopay(,) As String = Nothing
        Dim lReturn As Short
        Dim lCount As Integer
        Dim lMaxCols As Short
        Dim oTrans As MITAREXTransType = New MITAREXTransType
        Dim bRet As Boolean = False

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "practice_payers"
            .Columns = "encounter_payer_copay_req_ind"
            .Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and payer_id = '" & Replace(msPayerID, "'", "''") & "'"
        End With

        lReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, aryCopay, lMaxCols, lCount, Nothing))

        If (lCount = 1) Then
            If (aryCopay(1, 1) = "Y") Then
                bRet = True
            End If
        End If

        oTrans = Nothing

        Return bRet
    End Function

End Class
