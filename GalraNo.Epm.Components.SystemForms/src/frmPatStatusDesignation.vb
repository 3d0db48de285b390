' Dialog for adding or modifying one patient status designation record: a code picked from the
' code table, an effective date and an optional expiration date. The caller sets Mode, PersonID
' and, for an existing record, Alias_Renamed, then calls Go to show it modally. Load fills the
' code list, then either reads the record or fills defaults for a new one. OK validates the input,
' rejects bad date order and ranges that overlap the person's other records, then inserts or
' updates, logs a significant event with before/after text and asks the playbook to refresh the
' patient. mbDirty tracks edits so closing can offer to save.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Images

Partial Friend Class frmPatStatusDesignation
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Exposes the edit flag that the Change handlers set and that save and load reset.
	''' </summary>
	Public Property Dirty() As Boolean
		Get
			Return mbDirty
		End Get
		Set(ByVal Value As Boolean)
			mbDirty = Value
		End Set
	End Property

	''' <summary>
	''' Shared services supplied by the constructor; every query, message box and event below goes
	''' through them.
	''' </summary>
	Private mcMisc As MITAREXMisc
	Private mcODBC As NGEPMCDB
	Private mcPlaybook As MITAREXPlayBook
	Private mcEventSettings As MITAREXEventSettings


	'Properties
	Private myMode As Byte '! Edit mode (mmModeNew or mmModeOpen)
	Private mbDirty As Boolean '! Has the form been modified?
	Private mbForceUnload As Boolean '! Force the form to unload (no questions...)
	Private msAlias As String = "" '! PatStatusDesignation alias
	Private msPersonID As String = "" '! Person ID
	Private miStatus As Short '! Patient Status Designation record status (RS_..., RC_...)

	' Form Loads on this screen can disruptively trigger change routines.  These control variables prevent this disruption.
	Private mbLoading As Boolean '! Indicates, when True, that the form is currently loading under program control.

	''' <summary>
	''' Row and column counts returned when the code list is loaded into the combo.
	''' </summary>
	Private mlNumRows As Integer
	Private miNumCols As Short

	''' <summary>
	''' Text form of the record as read in open mode, kept to log as the old value when saving;
	''' stays empty in new mode.
	''' </summary>
	Private sOriginalPatStatusValues As String = String.Empty

	''' <summary>
	''' Stores the injected services after building the controls; nothing is read until Load.
	''' </summary>
	Sub New(oMisc As MITAREXMisc, oODBC As NGEPMCDB, oPlaybook As MITAREXPlayBook, oEventSettings As MITAREXEventSettings)
		MyBase.New
		Me.InitializeComponent()

		mcMisc = oMisc
		mcODBC = oODBC
		mcEventSettings = oEventSettings
		mcPlaybook = oPlaybook

	End Sub

	Sub Go()
		' A VB string compared with Nothing is also True when empty, so open mode needs a
		' non-empty alias and every mode needs a person ID.
		If (myMode = mmModeOpen And msAlias = Nothing) Or msPersonID = Nothing Then
			mcMisc.ShowMessageBox("This screen has received incorrect parameters!", VB.MsgBoxStyle.Exclamation, "")
			Exit Sub
		End If
		' Blocks until the form closes, so Status can be read by the caller afterwards.
		MyBase.ShowDialog(System.Windows.Forms.Form.ActiveForm)
		Exit Sub
	End Sub

	''' <summary>
	''' Expected values are mmModeNew (1) or mmModeOpen (2); Load treats anything else as bad
	''' parameters.
	''' </summary>
	Public WriteOnly Property Mode() As Byte
		Set(ByVal Value As Byte)
			myMode = Value
		End Set
	End Property

	Public WriteOnly Property Alias_Renamed() As String
		Set(ByVal Value As String)
			msAlias = Value
		End Set
	End Property

	Public WriteOnly Property PersonID() As String
		Set(ByVal Value As String)
			msPersonID = Value
		End Set
	End Property

	Public ReadOnly Property mmModeNew() As Byte
		Get
			Return 1
		End Get
	End Property

	Public ReadOnly Property Status() As Short
		Get
			Return miStatus
		End Get
	End Property

	Public ReadOnly Property mmModeOpen() As Byte
		Get
			Return 2
		End Get
	End Property

	Private Sub SetTabOrder()
		Me.cboPatStsDesignation.TabIndex = 0
		Me.txtEffDate.TabIndex = 1
		Me.txtExpDate.TabIndex = 2
		Me.cmdOK.TabIndex = 3
		Me.cmdCancel.TabIndex = 4
	End Sub

	Private Sub cboPatStsDesignation_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
		' Filling the combo during Load fires this handler, so it must not mark the form dirty or
		' raise combo events then.
		If mbLoading Then Exit Sub

		cboPatStsDesignation_ClickEvent(cboPatStsDesignation, New EventArgs())
		mbDirty = True
	End Sub

	Private Sub cboPatStsDesignation_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
		If mbLoading Then Exit Sub
		mcEventSettings.UseObject(cboPatStsDesignation, EventSettings.EventAction.ngEAClickCombo, Nothing)
	End Sub

	Private Sub cboPatStsDesignation_CloseUp(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
		cboPatStsDesignation_ClickEvent(cboPatStsDesignation, New EventArgs())
	End Sub

	''' <summary>
	''' Only the down-arrow key is passed on, as a separate combo action.
	''' </summary>
	Private Sub cboPatStsDesignation_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
		If e.KeyCode = Keys.Down Then
			mcEventSettings.UseObject(cboPatStsDesignation, EventSettings.EventAction.ngEADownArrowCombo, Nothing)
		End If
	End Sub

	Private Sub cboPatStsDesignation_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
		cboPatStsDesignation_ClickEvent(cboPatStsDesignation, New EventArgs())
	End Sub

	''' <summary>
	''' Same effect as cmdCancel_Click_1: sets the status that Load also sets and closes.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
		miStatus = 3006
		Me.Close()
	End Sub

	''' <summary>
	''' Builds 1-based arrays of control/label pairs (index 0 unused) for the shared form validator;
	''' the expiration date is not included, so it stays optional.
	''' </summary>
	Private Function ValidateData(ByVal bFlag As Boolean) As Short
		Dim objs(2) As Object
		Dim labels(2) As Object
		objs(1) = cboPatStsDesignation
		labels(1) = lblPatStsDesignationName
		objs(2) = txtEffDate
		labels(2) = lblEffectiveDate

		ValidateData = mcMisc.ValidateForm(objs, labels, bFlag)

		' Clean Up
		Array.Clear(objs, 0, objs.Length)
		Array.Clear(labels, 0, labels.Length)
	End Function

	''' <summary>
	''' Returns True and shows a message when another record for this person and practice has a date
	''' range that meets the entered one. In open mode the record being edited is excluded by its
	''' ID; in new mode the "not null" test keeps every record.
	''' </summary>
	Private Function MMCheckOverlappingDates() As Boolean
		On Error GoTo ErrorHandler

		Dim trans As New MITAREXTransType
		Dim sRows(,) As String = Nothing
		Dim lRowCount As Integer
		Dim iColCount As Short
		Dim i As Short
		MMCheckOverlappingDates = False

		' With both dates, a match is any existing record holding either entered date, lying
		' inside the entered range, having no dates at all, or open at the end or start across the
		' range. A new range of the 1st to the 31st hits an existing record that starts on the
		' 15th via the eff_date-between test.
		If Len(txtEffDate.RawData) > 0 And Len(txtExpDate.RawData) > 0 Then
			' get the next record
			With trans
				.Init()
				.Trans = "SELECT"
				.Table = "patient_status_designation"
				.Columns = "pat_status_designation_id"
				.Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' "
				If msAlias = Nothing Then
					.Where = .Where & "and not pat_status_designation_id is null "
				Else
					.Where = .Where & "and pat_status_designation_id <> '" & msAlias & "' "
				End If
				.Where = .Where & "and person_id = '" & msPersonID & "' and (('" & mcODBC.DBFormat(txtEffDate.Text, TransTypeFormat.mmFormatDate, False) & "' >= eff_date and '" & mcODBC.DBFormat(txtEffDate.Text, TransTypeFormat.mmFormatDate, False) & "' <= exp_date) or "
				.Where = .Where & "('" & mcODBC.DBFormat(txtExpDate.Text, TransTypeFormat.mmFormatDate, False) & "' >= eff_date and '" & mcODBC.DBFormat(txtExpDate.Text, TransTypeFormat.mmFormatDate, False) & "' <= exp_date) or "
				.Where = .Where & "(" & mcODBC.GetDBIsBlankOrNull("eff_date") & " and " & mcODBC.GetDBIsBlankOrNull("exp_date") & " ) or "
				.Where = .Where & "(eff_date between '" & mcODBC.DBFormat(txtEffDate.Text, TransTypeFormat.mmFormatDate, False) & "' and '" & mcODBC.DBFormat(txtExpDate.Text, TransTypeFormat.mmFormatDate, False) & "') or "
				.Where = .Where & "(exp_date between '" & mcODBC.DBFormat(txtEffDate.Text, TransTypeFormat.mmFormatDate, False) & "' and '" & mcODBC.DBFormat(txtExpDate.Text, TransTypeFormat.mmFormatDate, False) & "') or "
				.Where = .Where & "(eff_date <= '" & mcODBC.DBFormat(txtEffDate.Text, TransTypeFormat.mmFormatDate, False) & "' and " & mcODBC.GetDBIsBlankOrNull("exp_date") & ") or "
				.Where = .Where & "(exp_date >= '" & mcODBC.DBFormat(txtExpDate.Text, TransTypeFormat.mmFormatDate, False) & "' and " & mcODBC.GetDBIsBlankOrNull("eff_date") & ") )"
			End With
		End If
		' With only an effective date, a match is a record whose range holds that date or that
		' starts on or after it. A record with a null exp_date fails the between test, so an
		' earlier open-ended record is not reported; INSERT closes it instead.
		If Len(txtEffDate.RawData) > 0 And Len(txtExpDate.RawData) = 0 Then
			' get the next record
			With trans
				.Init()
				.Trans = "SELECT"
				.Table = "patient_status_designation"
				.Columns = "pat_status_designation_id"
				.Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' "
				If msAlias = Nothing Then
					.Where = .Where & "and not pat_status_designation_id is null "
				Else
					.Where = .Where & "and pat_status_designation_id <> '" & msAlias & "' "
				End If
				.Where = .Where & "and person_id = '" & msPersonID & "' and (('" & mcODBC.DBFormat(txtEffDate.Text, TransTypeFormat.mmFormatDate, False) & "' between eff_date and exp_date) or "
				.Where = .Where & "('" & mcODBC.DBFormat(txtEffDate.Text, TransTypeFormat.mmFormatDate, False) & "' <= eff_date) )"
			End With
		End If
		' Runs whichever query was built; only the row count matters.
		i = mcMisc.Process(mcODBC.DBLoadArray(trans, sRows, iColCount, lRowCount, Nothing))

		If lRowCount > 0 Then
			MMCheckOverlappingDates = True
			mcMisc.ShowMessageBox("Overlapping dates are not allowed for Patient Status Designation.", VB.MsgBoxStyle.Information, "")
		End If

ExitFunction:
		' Clean Up
		trans = Nothing
		Exit Function

ErrorHandler:
		' Reports the error and returns False, the value set at the start, so the save goes ahead.
		mcMisc.MMErrorMsg(Err, TypeName(Me), "MMCheckOverlappingDates")
		GoTo ExitFunction
	End Function

	Private Sub frmPatStatusDesignation_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load

		' Load order matters: the code list is filled before SELECT so the record's description
		' can be shown in the combo.
		Cursor.Current = Cursors.WaitCursor

		mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusWorking, Nothing)
		mbLoading = True

		Call SetTabOrder()
		mcMisc.SetFormDefaults(Me, True)

		MITAREXImages.SetupCommandButton(cmdOK, "")
		MITAREXImages.SetupCommandButton(cmdCancel, "")

		SQL("LOAD")

		If myMode = mmModeOpen Then
			Text = "Modify Patient Status Designation"
			SQL("SELECT")

			'Sets string with original values to log changes for DPG2146
			sOriginalPatStatusValues = "Code : " & cboPatStsDesignation.Text & "  ; Effective Date : " & txtEffDate.Text & IIf(txtExpDate.RawData.Trim <> String.Empty, " ; Expiration date : " & txtExpDate.Text, String.Empty)

		ElseIf myMode = mmModeNew Then
			Text = "Add Patient Status  Designation"
			' New records default to today and start with no expiration date; the expiration box
			' is disabled.
			txtEffDate.CtlText = Date.Now
			txtExpDate.Text = Nothing
			txtExpDate.Enabled = False
		Else
			mcMisc.ShowMessageBox("This screen has received incorrect parameters!  Mode = " & myMode, VB.MsgBoxStyle.Exclamation, "")
		End If

		' Set control variables for form state
		mbDirty = False
		mbForceUnload = False
		mbLoading = False
		' Default status; only a successful save changes it.
		miStatus = 3006
		mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusReady, Nothing)
		' Setting to the default cursor
		Cursor.Current = Cursors.Default
	End Sub

	''' <summary>
	''' The local Cancel is written back in Finally, so every Return path decides whether closing
	''' goes ahead.
	''' </summary>
	Private Sub frmPatStatusDesignation_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

		' When the unload is forced, the form closes with the cancel status and no prompt.
		If mbForceUnload Then
			miStatus = 3006
			Return
		End If

		Try
			If mbDirty Then
				Select Case mcMisc.ShowMessageBox("Do you want to save your changes?", VB.MsgBoxStyle.Question + VB.MsgBoxStyle.YesNoCancel, "")
					Case VB.MsgBoxResult.Cancel
						Cancel = True
						Return
					Case VB.MsgBoxResult.No
						Return
					Case Else
						' Saving through OK; if the form is still dirty afterwards (validation,
						' date order or overlap failed), closing is cancelled so the user can
						' correct it.
						cmdOK_Click(cmdOK, New EventArgs())
						If mbDirty Then
							Cancel = True
							Return
						End If
				End Select
			End If
		Catch ex As Exception
			Throw ex
		Finally
			eventArgs.Cancel = Cancel
		End Try

	End Sub

	''' <summary>
	''' Clearing the alias and person ID means a reused instance is rejected by Go until both are
	''' set again.
	''' </summary>
	Private Sub frmPatStatusDesignation_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		msAlias = Nothing
		mbDirty = False
		msPersonID = Nothing
	End Sub

	Private Sub txtEffDate_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtEffDate.Change
		mbDirty = True
	End Sub

	Private Sub txtExpDate_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtExpDate.Change
		mbDirty = True
	End Sub

	''' <summary>
	''' One routine for all database work, chosen by Activity. The controls in sAry (1-based) line
	''' up by position with the names in Columns, and FormatCol gives each one's format. VarColumns
	''' take their values from Vars.
	''' </summary>
	Private Sub SQL(ByRef Activity As String)
		Dim trans As New MITAREXTransType
		Dim sAry() As Object

		Dim sdt As New GalraNo.Data.ServerDateTime
		Dim timezoneRefId As Integer = 0
		' The time zone reference stays 0 unless time zones are turned on; it is written to the
		' timestamp columns.
		If GalraNo.Data.TimeZoneDbHelper.TimeZonesEnabled Then
			timezoneRefId = sdt.ReferenceId
		End If
		Dim iret As Short
		sdt = Nothing

		Select Case Activity
			Case "INSERT"

				' Before inserting, any open-ended record for this person gets its expiration set
				' to the day before the new effective date, so the new record follows it without
				' overlap.
				ReDim sAry(1)

				With trans
					.Init()
					.Trans = "UPDATE"
					.Table = "patient_status_designation"
					.VarColumns = "exp_date,modify_timestamp_tz"
					.Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' " & _
									 "and person_id = '" & msPersonID & "' and (exp_date = '' or exp_date is null) "
					.Vars(1) = mcODBC.DBFormat(VB6.Format(DateAdd(DateInterval.Day, -1, CDate(txtEffDate.Text)), "MM/dd/yyyy"), TransTypeFormat.mmFormatDate, False)
					.Vars(2) = CStr(timezoneRefId)
					.Signature = -1
				End With
				iret = mcMisc.Process(mcODBC.DBTransSingle(sAry, trans, Nothing))

				' The new row gets a fresh GUID as its ID, plus the practice and person, with code
				' and dates read from the three controls.
				ReDim sAry(3)
				With trans
					.Init()
					.Trans = "insert"
					.Table = "patient_status_designation"
					.Columns = "code, eff_date, exp_date"
					.VarColumns = "practice_id, [pat_status_designation_id], person_id, create_timestamp_tz, modify_timestamp_tz"

					sAry(1) = cboPatStsDesignation
					sAry(2) = txtEffDate
					sAry(3) = txtExpDate

					.Vars(1) = mcMisc.PracticeID
					.Vars(2) = mcODBC.CreateGUID()
					.Vars(3) = msPersonID
					.Vars(4) = CStr(timezoneRefId)
					.Vars(5) = CStr(timezoneRefId)
					.Signature = -2
					.FormatCol(1) = TransTypeFormat.mmFormatText
					.FormatCol(2) = TransTypeFormat.mmFormatDate
					.FormatCol(3) = TransTypeFormat.mmFormatDate
				End With
				iret = mcMisc.Process(mcODBC.DBTransSingle(sAry, trans, Nothing))

			' Rewrites code and dates of the record found by practice, alias and person.
			Case "UPDATE"
				ReDim sAry(3)
				With trans
					.Init()
					.Trans = "UPDATE"
					.Table = "patient_status_designation"
					.Columns = "code, eff_date, exp_date"
					.VarColumns = "modify_timestamp_tz"
					.Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' " & _
									 "and pat_status_designation_id = '" & msAlias & "' " & _
									 "and person_id = '" & msPersonID & "'"
					.Vars(1) = CStr(timezoneRefId)
					sAry(1) = cboPatStsDesignation
					sAry(2) = txtEffDate
					sAry(3) = txtExpDate

					.FormatCol(1) = TransTypeFormat.mmFormatText
					.FormatCol(2) = TransTypeFormat.mmFormatDate
					.FormatCol(3) = TransTypeFormat.mmFormatDate
					.Signature = -1
				End With
				iret = mcMisc.Process(mcODBC.DBTransSingle(sAry, trans, Nothing))

			Case "SELECT"
				ReDim sAry(3)
				With trans
					.Init()
					.Trans = "SELECT"
					' Reads the description, not the code, through the code table join so the
					' combo can show it, and fills the three controls.
					.Table = "code_tables ctb INNER JOIN patient_status_designation psd ON (ctb.code = psd.code)"
					.Columns = "ctb.description, psd.eff_date, psd.exp_date"
					.Where = "WHERE psd.person_id = '" & msPersonID & "' and psd.practice_id = '" & mcMisc.PracticeID & "' and ctb.code_type = 'pat_status_designation' and psd.pat_status_designation_id = '" & msAlias & "'"

					sAry(1) = cboPatStsDesignation
					sAry(2) = txtEffDate
					sAry(3) = txtExpDate

					.FormatCol(2) = TransTypeFormat.mmFormatDate
					.FormatCol(3) = TransTypeFormat.mmFormatDate
				End With
				iret = mcMisc.Process(mcODBC.DBTransSingle(sAry, trans, Nothing))
			' Fills the combo with non-deleted designation codes, description first, sorted by
			' description.
			Case "LOAD"
				With trans
					.Init()
					.Trans = "select"
					.Table = "code_tables "
					.Columns = "description, code"
					.Where = "Where code_type = 'pat_status_designation' and delete_ind = 'N' "
					.OrderBy = "ORDER BY description"
				End With
				iret = mcMisc.Process(mcODBC.DBLoadMulti(cboPatStsDesignation, trans, miNumCols, mlNumRows))

		End Select
		' Clean Up
		trans = Nothing
		Erase sAry
	End Sub

	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		'Added for DPG2146
		Dim sNewPatStatusValue As String = String.Empty
		Dim sMessage As String = String.Empty

		' ValidateData returns a Short; any nonzero result is treated as passing.
		If ValidateData(True) Then
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

			' The order check runs only when both boxes have raw input and compares the
			' database-formatted text of the two dates.
			If Len(txtEffDate.RawData) > 0 And Len(txtExpDate.RawData) > 0 AndAlso mcODBC.DBFormat(txtEffDate.Text, TransTypeFormat.mmFormatDate, False) > mcODBC.DBFormat(txtExpDate.Text, TransTypeFormat.mmFormatDate, False) Then
				mcMisc.ShowMessageBox("The effective date must be less than or equal to the expiration date.", VB.MsgBoxStyle.Information, "")
				txtEffDate.Focus()
			ElseIf MMCheckOverlappingDates() = True Then
				txtEffDate.Focus()
			Else
				If myMode = mmModeNew Then
					SQL("INSERT")
					sMessage = "Patient Status Designation Added"
				Else
					SQL("UPDATE")
					sMessage = "Patient Status Designation Changed"
				End If

				'Code Added for DPG2146
				sNewPatStatusValue = "Code : " & cboPatStsDesignation.Text & "  ; Effective Date : " & txtEffDate.Text & IIf(txtExpDate.RawData.Trim <> String.Empty, " ; Expiration date : " & txtExpDate.Text, String.Empty)

				LogPHISigEvents(sOriginalPatStatusValues, sNewPatStatusValue, sMessage, msPersonID)

				mcPlaybook.MMPostMessage(QBCalls.mmWRRefreshActivePatient, Nothing, msPersonID)
				' Cleared before Close so FormClosing does not ask to save again.
				mbDirty = False
				Me.Close()
				' Set after Close, which for a modal dialog returns here before the caller
				' resumes, so the caller still sees this success status.
				miStatus = 3011
			End If
		End If
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub

	Private Sub cmdCancel_Click_1(sender As Object, e As EventArgs) Handles cmdCancel.Click
		miStatus = 3006
		Me.Close()
	End Sub

	Private Sub LogPHISigEvents(ByRef sOldValue As String, ByRef sNewValue As String, ByRef sMessage As String, ByRef sPersonID As Object)
		Dim oPHISigEvent As New GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents
		Dim oLayer As MITAREXLayer
		Dim oEvents As MITAREXEvents
		Dim oEvent As MITAREXEvent
		Dim oSources As MITAREXSourceIDs

		' Get the layer
		oLayer = oPHISigEvent.MMLayers.Add(Nothing)

		' Get the Events
		oEvents = oLayer.MMEvents
		' Set the sources
		oSources = oEvents.MMSourceIDs
		' The person ID is the event's source.
		oSources(SourceIDConstants.mmSourcePersonID).ID = sPersonID
		oSources = Nothing

		If Len(sOldValue) = 0 Then
			sOldValue = "<none>"
		End If

		If Len(sNewValue) = 0 Then
			sNewValue = "<none>"
		End If

		' Create the event
		oEvent = oEvents.Add(Nothing)
		' Set values
		With oEvent
			.ID = EventIDConstants.mmPatientStatusChange
			.Message = sMessage
			.OldData = sOldValue
			.NewData = sNewValue
		End With

		' Write out the events
		With oEvents
			' Saving writes the queued event; Clear then empties the collection before the layer
			' is removed.
			.Save()
			.Clear()
		End With

		' Clean up
		oPHISigEvent.MMLayers.Remove(oLayer.Index)
		oEvent = Nothing
		oEvents = Nothing
		oLayer = Nothing

	End Sub

End Class
