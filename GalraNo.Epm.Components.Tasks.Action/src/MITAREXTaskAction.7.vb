' Raises task actions and approval notices from billing events. The encounter-change approval
' mailer looks up the approvers for a task and emails them using SMTP settings read from the
' database. The batch, budget, collection-letter and file checks look up account or encounter
' numbers and hand each event to ProcessTaskAction. Every query builds a MITAREXTransType by
' calling Init and then setting Trans, Table, Columns, Where and an optional OrderBy. DBLoadArray
' then fills a two-dimensional array indexed (column, row) from 1 and returns the row count
' through an output argument. Text values are embedded in the SQL with single quotes doubled, and
' all queries except the mail preferences one are limited to gcMisc.PracticeID.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

Partial Public Class MITAREXTaskAction

#Region " Declarations "
#End Region

#Region " Methods "
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Send email notifications for encounter changes needing approval
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Sub SendEncChangesApprovalEmail(ByVal eEncChangeType As ActionEncChangeType, ByVal dTranAmt As Double, Optional ByVal approverSeqNbr As Integer = 1, Optional ByVal sTaskID As String = "", Optional ByVal approverType As String = "U", Optional ByVal bReturned As Boolean = False)
		' Collects the approvers for the task's encounter at the given approval step and builds
		' one message addressed to all of them. It sends only when both the approver query and the
		' mail preferences query return rows; otherwise it returns without sending anything.
		Dim arrData(,) As String
		Dim clsDBA As New MITAREXTransType
		Dim clsMisc As New MITAREXMisc
		Dim lIndex As Integer
		Dim lAry As Integer
		Dim lRetVal As Integer
		Dim lRecs As Long
		Dim clsEmail As New GalraNo.Epm.Utilities.EmailHelper

		Dim sMsgBody As String
		Dim sMsgFooter As String
		Dim sRecips As String
		Dim sLogNotice As String
		Dim sFooter As String
		Dim lAuthenTypeCode As Integer
		Dim arrSMTPData(,) As String
		Dim sSMTPServer As String
		Dim sFromAddress As String
		Dim sSMTPUser As String
		Dim sSMTPPassword As String
        ' FormatCurrency follows the current culture, so under en-US 1234.5 becomes $1,234.50; the
        ' same text is used in both the subject and the body.
        Dim sAmount As String = FormatCurrency(dTranAmt, 2)

        ' An empty task ID falls back to the task held by this instance in msTaskID.
        If sTaskID = String.Empty Then sTaskID = msTaskID

        With clsDBA
            ' U means the approval detail row names a user directly. Any other value treats
            ' assigned_to_user as a workgroup and adds the workgroup membership table, so each
            ' member with an email row is reached.
            If approverType = "U" Then
                .Init()
                .Trans = "select distinct "
                .Table = "approver_emailids ae, approval_profile_xref apx, approval_profile_mstr apm, approval_profile_detail apd, patient_encounter pe, practice p, location_mstr lm, task_enc_approval_xref ttax, user_mstr um, person per "
            Else
                .Init()
                .Trans = "select distinct "
                .Table = "approver_emailids ae, approval_profile_xref apx, approval_profile_mstr apm, approval_profile_detail apd, patient_encounter pe, practice p, location_mstr lm, task_enc_approval_xref ttax, user_mstr um, person per, task_workgroup_user_xref twux "
            End If
            ' These column positions drive the indexes used below: 1 profile description, 2 and 3
            ' approver last and first name, 4 approver email, 5 encounter number, 6 location, 7
            ' practice, 8 and 9 patient last and first name.
            .Columns = "apm.description, um.last_name, um.first_name, ae.email_address, pe.enc_nbr, lm.location_name, p.practice_name, per.last_name, per.first_name "

            If approverType = "U" Then
                ' Only profile, detail and cross-reference rows with delete_ind N and email_ind Y
                ' count, and the cross-reference location must equal the encounter's location.
                ' apd.seq_nbr selects which approval step is notified, so a sequence of 2 reaches
                ' only the second-step approvers.
                .Where = "where ttax.approval_profile_id = apm.approval_profile_id AND ttax.practice_id = apm.practice_id " &
                    "AND apd.approval_profile_id = apm.approval_profile_id AND apd.approval_profile_id = apx.approval_profile_id " &
                    "AND apd.location_group_id = apx.location_group_id AND apx.email_ind = 'Y' AND apd.assigned_to_user = ae.user_id " &
                    "AND apm.delete_ind = 'N' AND apd.delete_ind = 'N' AND apx.delete_ind = 'N' AND ttax.enc_id = pe.enc_id " &
                    "AND ttax.practice_id = pe.practice_id AND um.user_id = ae.user_id " &
                    "AND p.practice_id = ttax.practice_id AND pe.location_id = lm.location_id " &
                    "AND apx.location_id = pe.location_id AND pe.person_id = per.person_id " &
                    "AND ttax.task_id = '" & Replace(sTaskID, "'", "''") & "' AND ttax.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and apd.seq_nbr = " & approverSeqNbr
            Else
                ' Same filter as the user branch, except that apd.assigned_to_user is matched to
                ' twux.workgroup_id and the email address comes from each member of that
                ' workgroup.
                .Where = "where ttax.approval_profile_id = apm.approval_profile_id AND ttax.practice_id = apm.practice_id " &
                        "AND apd.approval_profile_id = apm.approval_profile_id AND apd.approval_profile_id = apx.approval_profile_id " &
                        "AND apd.location_group_id = apx.location_group_id AND apx.email_ind = 'Y' " &
                        "AND apd.assigned_to_user = twux.workgroup_id AND twux.user_id = ae.user_id " &
                        "AND apm.delete_ind = 'N' AND apd.delete_ind = 'N' AND apx.delete_ind = 'N' AND ttax.enc_id = pe.enc_id " &
                        "AND ttax.practice_id = pe.practice_id AND um.user_id = ae.user_id " &
                        "AND p.practice_id = ttax.practice_id AND pe.location_id = lm.location_id " &
                        "AND apx.location_id = pe.location_id AND pe.person_id = per.person_id " &
                        "AND ttax.task_id = '" & Replace(sTaskID, "'", "''") & "' AND ttax.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and apd.seq_nbr = " & approverSeqNbr
            End If
            sFooter = "Encounter"
        End With

		' Process receives the status from DBLoadArray; lRecs receives the number of approver
		' rows, one per distinct combination of the selected columns.
		lRetVal = clsMisc.Process(gcODBC.DBLoadArray(clsDBA, arrData, lAry, lRecs, Nothing))
		If lRecs > 0 Then
			sMsgFooter = ""
			' Each row adds one recipient and one footer line. Two approvers produce two
			' semicolon-terminated addresses and two footer lines of the form Last, First [email].
			For lIndex = 1 To lRecs
				sRecips = sRecips & arrData(4, lIndex) & ";"
				sMsgFooter = sMsgFooter & arrData(2, lIndex) & ", " & arrData(3, lIndex) & " [" & arrData(4, lIndex) & "]" & vbCrLf
			Next

			'Send notifcation message
			With clsDBA
				.Init()
				.Trans = "select "
				.Table = "ngemailhelper_preferences"
				.Columns = "smtp_server_name, smtp_auth_type_code, notification_from_addr, smtp_user_name, smtp_password"
			End With
			' lRecs is reused here, so from this point it counts preference rows, while arrData
			' still holds the approver rows loaded above.
			lRetVal = clsMisc.Process(gcODBC.DBLoadArray(clsDBA, arrSMTPData, lAry, lRecs, Nothing))
			If lRecs > 0 Then
				' Only the first preferences row is used.
				sSMTPServer = arrSMTPData(1, 1)
				' The authentication code arrives as text and is converted implicitly to Integer;
				' it is cast to the helper's AuthenticationType enum when the message is sent.
				lAuthenTypeCode = arrSMTPData(2, 1)
				sFromAddress = arrSMTPData(3, 1)
				sSMTPUser = arrSMTPData(4, 1)
				sSMTPPassword = arrSMTPData(5, 1)

				' The approver loop ran at least once, so the list ends in a semicolon, which is
				' removed here before sending.
				sRecips = sRecips.Substring(0, sRecips.Length - 1)
				' The subject starts with RETURNED when the task is being sent back; practice,
				' location and encounter number are taken from the first approver row.
				If bReturned Then sLogNotice = "RETURNED "
				sLogNotice &= "Encounter Changes Approval Task - Practice: " & arrData(7, 1) & " / Location: " & arrData(6, 1) & " / Encounter Nbr: " & arrData(5, 1) & " / Amount: " & sAmount

				' The three change cases differ only in their Change Type line. A void also
				' rewrites the subject and labels the amount as a net change. For any other change
				' type no body text is built.
				Select Case eEncChangeType
					Case ActionEncChangeType.ngEncChangeServiceDate
						sMsgBody = "Encounter Changes Approval required for: " & vbCrLf & _
							vbTab & "Practice: " & arrData(7, 1) & _
							vbCrLf & vbTab & "Location: " & arrData(6, 1) & _
							vbCrLf & vbTab & "Encounter Nbr: " & arrData(5, 1) & _
							vbCrLf & vbTab & "Patient: " & arrData(8, 1) & ", " & arrData(9, 1) & _
							vbCrLf & vbTab & "Change Type: Service Dates " & _
							vbCrLf & vbTab & "Amount: " & sAmount & vbCrLf & vbCrLf & _
							"Approval Profile: " & arrData(1, 1) & _
							vbCrLf & sMsgFooter

					Case ActionEncChangeType.ngEncChangeLocation
						sMsgBody = "Encounter Changes Approval required for: " & vbCrLf & _
							vbTab & "Practice: " & arrData(7, 1) & _
							vbCrLf & vbTab & "Location: " & arrData(6, 1) & _
							vbCrLf & vbTab & "Encounter Nbr: " & arrData(5, 1) & _
							vbCrLf & vbTab & "Patient: " & arrData(8, 1) & ", " & arrData(9, 1) & _
							vbCrLf & vbTab & "Change Type: Location " & _
							vbCrLf & vbTab & "Amount: " & sAmount & vbCrLf & vbCrLf & _
							"Approval Profile: " & arrData(1, 1) & _
							vbCrLf & sMsgFooter

					Case ActionEncChangeType.ngEncChangePrimaryPayer
						sMsgBody = "Encounter Changes Approval required for: " & vbCrLf & _
							vbTab & "Practice: " & arrData(7, 1) & _
							vbCrLf & vbTab & "Location: " & arrData(6, 1) & _
							vbCrLf & vbTab & "Encounter Nbr: " & arrData(5, 1) & _
							vbCrLf & vbTab & "Patient: " & arrData(8, 1) & ", " & arrData(9, 1) & _
							vbCrLf & vbTab & "Change Type: Primary Payer " & _
							vbCrLf & vbTab & "Amount: " & sAmount & vbCrLf & vbCrLf & _
							"Approval Profile: " & arrData(1, 1) & _
							vbCrLf & sMsgFooter
					Case ActionEncChangeType.ngEncChangeVoid
						' The subject is rebuilt from scratch rather than appended to, so the
						' generic subject built above is replaced while the RETURNED prefix is
						' kept.
						sLogNotice = If(bReturned, "RETURNED ", String.Empty)
						sLogNotice = sLogNotice & "Encounter Void Approval Task - Practice: " & arrData(7, 1) & _
							" / Location: " & arrData(6, 1) & _
							" / Encounter Nbr: " & arrData(5, 1) & _
							" / Amount: " & sAmount
						sMsgBody = "Encounter Void Approval required for: " & vbCrLf & _
							vbTab & "Practice: " & arrData(7, 1) & _
							vbCrLf & vbTab & "Location: " & arrData(6, 1) & _
							vbCrLf & vbTab & "Encounter Nbr: " & arrData(5, 1) & _
							vbCrLf & vbTab & "Patient: " & arrData(8, 1) & ", " & arrData(9, 1) & _
							vbCrLf & vbTab & "Net Change Amount: " & sAmount & vbCrLf & vbCrLf & _
							"Approval Profile: " & arrData(1, 1) & _
							vbCrLf & sMsgFooter
				End Select

				' One message goes to all recipients, with sLogNotice as the subject and the
				' approver list at the end of the body.
				clsEmail.SendMessage(sSMTPServer, CType(lAuthenTypeCode, GalraNo.Epm.Utilities.EmailHelper.AuthenticationType), sSMTPUser, sSMTPPassword, sFromAddress, sRecips, sLogNotice, sMsgBody, Nothing)
			End If
		End If

		clsDBA = Nothing
		clsEmail = Nothing
	End Sub
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Check for TaskActions related to Payment transactions, based on posted items for a batch
	''' </summary>
	''' <remarks>
	''' For each posted transaction one of the following Task Actions is processed - the parameters
	''' passed in are dependent on the Transaction Account Type
	''' </remarks>
	''' -----------------------------------------------------------------------------
    Public Sub CheckBatchPosted(ByVal sBatchNbr As String, ByVal sBatchDate As String)
        ' Fires payment task actions for each posted detail line of a batch. Because the
        ' transaction and detail tables are joined, a transaction with several detail rows is
        ' processed once per row.
        Dim arrData(,) As String
        Dim clsDBA As New MITAREXTransType
        Dim lIndex As Integer
        Dim lAry As Short
        Dim lRecs As Integer
        Dim lRetVal As Integer
        Dim bPaymentActionFound As Boolean

        Dim sAcctID As String = String.Empty
        Dim sGuarID As String = String.Empty
        Dim sGuarType As String = String.Empty
        Dim sSourceNbr As String = String.Empty
        Dim sValue As String = String.Empty
        Dim sRCCodes As String = String.Empty
        Dim dAmt As Double
        Dim dAllowedAmt As Double
        Dim bHasPaymentPostedParm As Boolean = False
        Dim lReLoadRecs As Integer

        arrData = Nothing
        ' Both the batch number and the batch date are required; if either is empty, nothing is
        ' processed.
        If sBatchNbr = String.Empty Or sBatchDate = String.Empty Then return '//Batch Nbr and date are required
        With clsDBA
            .Init()
            .Trans = "select"
            ' Checks whether any task action member of the listed action types has an RC-format
            ' parameter with S as its first parameter. The result only decides whether reason-code
            ' subgroups are processed below.
            .Table = "task_type_action_members ttam, task_typ_act_mbr_parms ttamp"
            .Columns = "ttamp.parm_value"
            .Where = "where ttam.task_type_action_member_id = ttamp.task_type_action_member_id and ttam.practice_id = ttamp.practice_id " & _
                "and ttam.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and ttam.task_type_action_id in(48,83) and ttamp.parm_format = 'RC' " & _
                "and convert(char(1), ttam.task_type_action_parm1) = 'S' "
        End With
        lRetVal = gcMisc.Process(gcODBC.DBLoadArray(clsDBA, arrData, lAry, lReLoadRecs, Nothing))
        ' The count is kept in its own variable so that the transaction query, which writes lRecs,
        ' cannot overwrite it.
        bHasPaymentPostedParm = (lReLoadRecs > 0)


        With clsDBA
            .Init()
            .Trans = "Select"
            .Table = "transactions t LEFT OUTER JOIN payer_mstr pm ON t.payer_id = pm.payer_id, trans_detail td"
            ' Column positions: 1 source type, 2 source ID, 3 payer ID, 4 type, 5 amount, 6 person
            ' ID, 7 transaction ID, 8 approved amount, 9 charge ID, 10 payer name. The outer join
            ' keeps transactions that have no payer, leaving payer ID and name empty.
            .Columns = "t.source_type, t.source_id, t.payer_id, type, tran_amt, person_id, t.trans_id, approved_amt, td.charge_id, pm.payer_name "
            .Where = "where t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and t.practice_id = td.practice_id and batch_nbr = '" & Replace(sBatchNbr, "'", "''") & "' and batch_date = '" & Replace(sBatchDate, "'", "''") & "' " & _
                "and t.trans_id = td.trans_id and isnull(t.post_ind,'') = 'Y'"
            ' Rows are processed in batch item order, which fixes the order in which actions fire
            ' and transaction IDs accumulate.
            .OrderBy = "order by batch_item_nbr"
        End With
        lRetVal = gcMisc.Process(gcODBC.DBLoadArray(clsDBA, arrData, lAry, lRecs, Nothing))
        bPaymentActionFound = False
        For lIndex = 1 To lRecs
            ' Source types A and B are accounts and budgets keyed by account ID, and V is an
            ' encounter keyed by encounter ID. Any other type raises no source-specific action but
            ' still takes part in the first-row check and the accumulated list below.
            Select Case Trim(arrData(1, lIndex))
                Case "A" '//Account
                    sAcctID = Trim(arrData(2, lIndex))
                    ' Fills the guarantor and account number for the account. Both the posted
                    ' action and the greater-than action use the account number as their source,
                    ' and the greater-than action also receives the transaction amount.
                    GetAccountKeyData(sAcctID, sGuarID, sGuarType, sSourceNbr)
                    ProcessTaskAction(sAcctID, sGuarID, sGuarType, TaskActions.mmPatientPaymentPosted, , , , , , , , , sSourceNbr, , , , , False, , , _
                        , )
                    ProcessTaskAction(sAcctID, sGuarID, sGuarType, TaskActions.mmPatientPaymentPostedGreaterThan, Trim(arrData(5, lIndex)), , , , , , , , sSourceNbr, , , , , False, , , _
                        , )
                Case "B" '//Budget
                    sAcctID = Trim(arrData(2, lIndex))
                    GetAccountKeyData(sAcctID, sGuarID, sGuarType, sSourceNbr)
                    ProcessTaskAction(sAcctID, sGuarID, sGuarType, TaskActions.mmBudgetPaymentPosted, , , , , , , , , sSourceNbr, , , , , False, , , _
                        , )
                Case "V" '//Could be patient or third party on the account
                    'Determine what type of payment has been posted - and issue action(s) accordingly
                    GetEncounterKeyData(Trim(arrData(2, lIndex)), sSourceNbr)
                    ' An empty payer ID marks a patient payment; any payer ID marks a third-party
                    ' payment.
                    If UCase(Trim(arrData(3, lIndex))) = String.Empty Then
                        'Patient Payment posted
                        ProcessTaskAction(Trim(arrData(6, lIndex)), Trim(arrData(2, lIndex)), String.Empty, TaskActions.mmPatientPaymentPosted, , , , , , , , , sSourceNbr, , , , , False, , , _
                            , )
                        ProcessTaskAction(Trim(arrData(6, lIndex)), Trim(arrData(2, lIndex)), String.Empty, TaskActions.mmPatientPaymentPostedGreaterThan, Trim(arrData(5, lIndex)), , , , , , , , sSourceNbr, , , , , False, , , _
                            , )
                        ' Receives the transaction ID, the charge ID, the transaction IDs of
                        ' earlier rows gathered in sRCCodes, the encounter number and the payer
                        ' name.
                        ProcessTaskReasonCodes(Trim(arrData(6, lIndex)), Trim(arrData(2, lIndex)), String.Empty, _
                                               arrData(7, lIndex), arrData(9, lIndex), sRCCodes, sSourceNbr, arrData(10, lIndex))

                        If bHasPaymentPostedParm Then
                            ProcessTaskReasonCodeSubgroups(Trim(arrData(6, lIndex)), Trim(arrData(2, lIndex)), String.Empty, _
                                                    arrData(7, lIndex), arrData(9, lIndex), sRCCodes, sSourceNbr, arrData(10, lIndex))
                        End If


                    Else
                        'Third Party Payment posted
                        ProcessTaskAction(Trim(arrData(6, lIndex)), Trim(arrData(2, lIndex)), String.Empty, TaskActions.mmThirdPartyPaymentPosted, , , , , , , , , sSourceNbr, , , , , False, , , _
                            , )
                        ProcessTaskAction(Trim(arrData(6, lIndex)), Trim(arrData(2, lIndex)), String.Empty, TaskActions.mmThirdPartyPaymentPostedGreaterThan, Trim(arrData(5, lIndex)), , , , , , , , sSourceNbr, , , , , False, , , _
                            , )
                        ProcessTaskReasonCodes(Trim(arrData(6, lIndex)), Trim(arrData(2, lIndex)), String.Empty, _
                                               arrData(7, lIndex), arrData(9, lIndex), sRCCodes, sSourceNbr, arrData(10, lIndex))

                        If bHasPaymentPostedParm Then
                            ProcessTaskReasonCodeSubgroups(Trim(arrData(6, lIndex)), Trim(arrData(2, lIndex)), String.Empty, _
                                                    arrData(7, lIndex), arrData(9, lIndex), sRCCodes, sSourceNbr, arrData(10, lIndex))
                        End If

                        'Payment Not For All Services - only for Third Party payments!!!
                        If UCase(Trim(arrData(4, lIndex))) = "C" Then
                            sValue = Trim(arrData(8, lIndex))
                            If Len(sValue) > 0 Then
                                ' Non-numeric text counts as zero, which skips the check.
                                If IsNumeric(sValue) Then dAmt = CDbl(sValue) Else dAmt = 0
                                If dAmt > 0 Then
                                    sValue = Trim(arrData(5, lIndex))
                                    If IsNumeric(sValue) Then dAllowedAmt = CDbl(sValue) Else dAllowedAmt = 0
                                    If Math.Abs(dAmt) <> Math.Abs(dAllowedAmt) Then
                                        ProcessTaskAction(Trim(arrData(6, lIndex)), Trim(arrData(2, lIndex)), String.Empty, TaskActions.mmPaymentNotForAllowed, , , , , , , , , sSourceNbr, , , , , False, , , _
                                            , )
                                    End If
                                End If
                            End If
                        End If
                    End If
            End Select
            ' CheckPaymentTaskAction runs once per batch, using the first row's transaction ID
            ' only.
            If Not bPaymentActionFound Then
                CheckPaymentTaskAction(Trim(arrData(7, lIndex)), String.Empty)
                bPaymentActionFound = True
            End If
            ' This row's transaction ID is appended after the row is processed, so each row sees
            ' only the earlier ones; after rows with IDs T1 and T2 the value is ;T1;T2.
            sRCCodes = sRCCodes & ";" & arrData(7, lIndex)
        Next

        clsDBA = Nothing
    End Sub
	''' <summary>
	''' Looks up the guarantor ID, guarantor type and account number for an account in the current
	''' practice and writes them back through the ByRef arguments. Nothing changes when the ID is
	''' empty or the query returns zero or several rows, so callers keep whatever values they passed
	''' in.
	''' </summary>
	Private Sub GetAccountKeyData(ByRef sAcctID As String, ByRef sGuarID As String, ByRef sGuarType As String, ByRef sSourceNbr As String)
        Dim arrData(,) As String
        Dim clsDBA As New MITAREXTransType
        Dim lIndex As Integer
        Dim lAry As Short
        Dim lRecs As Integer
        Dim lRetVal As Integer

        If sAcctID = String.Empty Then Exit Sub

        arrData = Nothing
        With clsDBA
            .Init()
            .Trans = "Select"
            .Table = "accounts"
            .Columns = "guar_id, guar_type, acct_nbr"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and acct_id = '" & Replace(sAcctID, "'", "''") & "'"
        End With
        lRetVal = gcMisc.Process(gcODBC.DBLoadArray(clsDBA, arrData, lAry, lRecs, Nothing))
        If lRecs = 1 Then
            sGuarID = Trim(arrData(1, 1))
            sGuarType = Trim(arrData(2, 1))
            sSourceNbr = Trim(arrData(3, 1))
        End If

        clsDBA = Nothing
    End Sub
	''' <summary>
	''' Returns the encounter number through sSourceNbr only when exactly one encounter matches; an
	''' empty ID or any other row count leaves it unchanged.
	''' </summary>
	Private Sub GetEncounterKeyData(ByVal sEncID As String, ByRef sSourceNbr As String)
        Dim arrData(,) As String
        Dim clsDBA As New MITAREXTransType
        Dim lIndex As Integer
        Dim lAry As Short
        Dim lRecs As Integer
        Dim lRetVal As Integer

        If sEncID = String.Empty Then Exit Sub

        arrData = Nothing
        With clsDBA
            .Init()
            .Trans = "Select"
            .Table = "patient_encounter"
            .Columns = "enc_nbr"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and enc_id = '" & Replace(sEncID, "'", "''") & "'"
        End With
        lRetVal = gcMisc.Process(gcODBC.DBLoadArray(clsDBA, arrData, lAry, lRecs, Nothing))
        If lRecs = 1 Then
            sSourceNbr = Trim(arrData(1, 1))
        End If

        clsDBA = Nothing
    End Sub
    ''' <summary>
    ''' Each budget check requires all three keys. GetAccountKeyData then replaces the guarantor ID
    ''' and type with the values stored on the account, which changes only these ByVal copies, and
    ''' the account number becomes the action's source number.
    ''' </summary>
    Public Sub CheckBudgetMinPaymentNotMet(ByVal sAcctID As String, ByVal sGuarID As String, ByVal sGuarType As String)
        Dim sSourceNbr As String = String.Empty

        If sAcctID = String.Empty Or sGuarID = String.Empty Or sGuarType = String.Empty Then Exit Sub

        GetAccountKeyData(sAcctID, sGuarID, sGuarType, sSourceNbr)
        ProcessTaskAction(sAcctID, sGuarID, sGuarType, TaskActions.mmBudgetMinPaymentNotMet, , , , , , , , , sSourceNbr, , , , , False, , , _
            , )

    End Sub
    ''' <summary>
    ''' Same pattern as the minimum-payment check, raising the missed-payment action instead.
    ''' </summary>
    Public Sub CheckBudgetPaymentMissed(ByVal sAcctID As String, ByVal sGuarID As String, ByVal sGuarType As String)
        Dim sSourceNbr As String = String.Empty

        If sAcctID = String.Empty Or sGuarID = String.Empty Or sGuarType = String.Empty Then Exit Sub

        GetAccountKeyData(sAcctID, sGuarID, sGuarType, sSourceNbr)
        ProcessTaskAction(sAcctID, sGuarID, sGuarType, TaskActions.mmBudgetPaymentMissed, , , , , , , , , sSourceNbr, , , , , False, , , _
            , )
    End Sub

    ''' <summary>
    ''' Same key lookup, raising the delinquent-budget action.
    ''' </summary>
    Public Sub CheckBudgetDelinquent(ByVal sAcctID As String, ByVal sGuarID As String, ByVal sGuarType As String)
        Dim sSourceNbr As String = String.Empty

        If sAcctID = String.Empty Or sGuarID = String.Empty Or sGuarType = String.Empty Then Exit Sub

        GetAccountKeyData(sAcctID, sGuarID, sGuarType, sSourceNbr)
        ProcessTaskAction(sAcctID, sGuarID, sGuarType, TaskActions.mmBudgetDelinquent, , , , , , , , , sSourceNbr, , , , , False, , , _
            , )
    End Sub
    ''' <summary>
    ''' Same key lookup, raising the action through the member named mmBudgetDefunt.
    ''' </summary>
    Public Sub CheckBudgetDefunct(ByVal sAcctID As String, ByVal sGuarID As String, ByVal sGuarType As String)
        Dim sSourceNbr As String = String.Empty

        If sAcctID = String.Empty Or sGuarID = String.Empty Or sGuarType = String.Empty Then Exit Sub

        GetAccountKeyData(sAcctID, sGuarID, sGuarType, sSourceNbr)
        ProcessTaskAction(sAcctID, sGuarID, sGuarType, TaskActions.mmBudgetDefunt, , , , , , , , , sSourceNbr, , , , , False, , , _
            , )
    End Sub

    ''' <summary>
    ''' Raises the rejected-file action with no account, guarantor or source data, passing Nothing
    ''' for every value except the same False flag the other calls set.
    ''' </summary>
    Public Sub Rejected997File()
        ProcessTaskAction(Nothing, Nothing, Nothing, TaskActions.mmRejected997File, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Same key lookup, raising the underpayment action.
    ''' </summary>
    Public Sub CheckBudgetUnderpay(ByVal sAcctID As String, ByVal sGuarID As String, ByVal sGuarType As String)
        Dim sSourceNbr As String = String.Empty

        If sAcctID = String.Empty Or sGuarID = String.Empty Or sGuarType = String.Empty Then Exit Sub

        GetAccountKeyData(sAcctID, sGuarID, sGuarType, sSourceNbr)
        ProcessTaskAction(sAcctID, sGuarID, sGuarType, TaskActions.mmBudgetUnderPay, , , , , , , , , sSourceNbr, , , , , False, , , _
            , )
    End Sub
    ''' <summary>
    ''' Same key lookup, raising the plan-modified action.
    ''' </summary>
    Public Sub CheckBudgetModified(ByVal sAcctID As String, ByVal sGuarID As String, ByVal sGuarType As String)
        Dim sSourceNbr As String = String.Empty

        If sAcctID = String.Empty Or sGuarID = String.Empty Or sGuarType = String.Empty Then Exit Sub

        GetAccountKeyData(sAcctID, sGuarID, sGuarType, sSourceNbr)
        ProcessTaskAction(sAcctID, sGuarID, sGuarType, TaskActions.mmBudgetPlanModified, , , , , , , , , sSourceNbr, , , , , False, , , _
            , )
    End Sub

    ''' <summary>
    ''' Same key lookup, raising the payment-amount-too-low action.
    ''' </summary>
    Public Sub CheckBudgetPaymentAmtTooLow(ByVal sAcctID As String, ByVal sGuarID As String, ByVal sGuarType As String)
        Dim sSourceNbr As String = String.Empty

        If sAcctID = String.Empty Or sGuarID = String.Empty Or sGuarType = String.Empty Then Exit Sub

        GetAccountKeyData(sAcctID, sGuarID, sGuarType, sSourceNbr)
        ProcessTaskAction(sAcctID, sGuarID, sGuarType, TaskActions.mmBudgetPaymentAmtTooLow, , , , , , , , , sSourceNbr, , , , , False, , , _
            , )
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Check for TaskActions assigned to the 'Collection Letter Printed' Action, for each
    ''' encounter/account which has had a collection letter printed
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub CheckBatchCollectionLettersPrinted(ByVal sEncounterIDs As String)
        ' Takes a comma-separated list of encounter IDs and raises the collection-letter action
        ' once per matching encounter and account pair. An encounter matches each account whose
        ' guarantor ID and type equal its own.
        Dim arrData(,) As String
        Dim clsDBA As New MITAREXTransType
        Dim lIndex As Integer
        Dim lAry As Short
        Dim lRecs As Integer
        Dim lRetVal As Integer
        Dim sAcctID As String
        Dim sGuarID As String
        Dim sGuarType As String

        arrData = Nothing
        ' An empty list exits before any query is run, which also keeps the IN clause from being
        ' built with nothing in it.
        If sEncounterIDs = String.Empty Then Exit Sub

        With clsDBA
            .Init()
            .Trans = "Select"
            .Table = "patient_encounter v, accounts a"
            .Columns = "acct_id, a.guar_id, a.guar_type, acct_nbr"
            ' QuoteEncounterIDList turns the raw list into quoted SQL literals for the IN clause.
            .Where = "where a.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and a.practice_id = v.practice_id " & _
                "and v.enc_id in (" & QuoteEncounterIDList(sEncounterIDs) & ") and a.guar_id = v.guar_id and a.guar_type = v.guar_type"
        End With
        lRetVal = gcMisc.Process(gcODBC.DBLoadArray(clsDBA, arrData, lAry, lRecs, Nothing))

        If lRecs > 0 Then
            For lIndex = 1 To lRecs
                sAcctID = Trim(arrData(1, lIndex))
                sGuarID = Trim(arrData(2, lIndex))
                sGuarType = Trim(arrData(3, lIndex))

                ' The account number becomes the source number. Unlike the other calls in this
                ' document, this one leaves the trailing optional arguments at their defaults.
                ProcessTaskAction(sAcctID, sGuarID, sGuarType, TaskActions.mmCollectionLetterPrinted, , , , , , , , , Trim(arrData(4, lIndex)))
            Next lIndex
        End If

        clsDBA = Nothing
    End Sub
    ''' <summary>
    ''' Splits on commas, trims each item, strips one pair of surrounding single quotes and undoes
    ''' any doubled quotes inside, then re-quotes each item with its single quotes doubled. Quoted
    ''' and bare IDs therefore give the same result: 'A', B becomes 'A','B'.
    ''' </summary>
    Private Function QuoteEncounterIDList(ByVal sEncounterIDs As String) As String
        Dim sItems As New System.Collections.Generic.List(Of String)
        For Each sItem As String In sEncounterIDs.Split(","c)
            Dim sValue As String = Trim(sItem)
            If sValue.Length >= 2 AndAlso sValue.StartsWith("'") AndAlso sValue.EndsWith("'") Then
                sValue = sValue.Substring(1, sValue.Length - 2).Replace("''", "'")
            End If
            sItems.Add("'" & Replace(sValue, "'", "''") & "'")
        Next
        Return String.Join(",", sItems)
    End Function
#End Region

End Class
