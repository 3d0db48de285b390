' Shows a modal dialog that cancels one appointment together with related ones, and writes the
' cancellation to the database. The caller sets ApptID, and optionally ApptLinkID, PersonID and
' CancelReason, then calls Go. The Load handler reads the appointment's date, time and event into
' labels. It fills one checkbox list with other appointments sharing the link id and a second list
' with the same person's later appointments, and each row carries its appointment id in a hidden
' sixth column. On OK, CancelAppointment builds arrays of slot-freeing procedure calls and update
' statements, runs them in two batches, and leaves ApptCanceled and ActionTaken for the caller to
' read.
Imports ND = GalraNo.Shared.Licensing.License
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmApptCancel
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	''' <summary>
	''' Column index of the checkbox column; the ItemClick handlers of both lists compare ColNum
	''' against it.
	''' </summary>
	Private Const mmCheckGrouped As Short = 0

	''' <summary>
	''' Reusable query description: each query method calls Init, refills Trans, Table, Columns and
	''' Where, and then hands it to mcODBC.
	''' </summary>
	Private mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
	''' <summary>
	''' Target controls for DBTransSingle in MMLoadApptData; slots 1 to 3 are filled with the date,
	''' event and cancel-reason labels.
	''' </summary>
	Private moTrans(4) As Object
	Private miNumCols As Short
	''' <summary>
	''' Row count written by DBLoadArray and also reused as a checked-row counter inside
	''' CancelAppointment, so its value only holds until the next query or count.
	''' </summary>
	Private mlNumRows As Integer
	''' <summary>
	''' Query results, read as (column, row) with both starting at 1; the grouped and ungrouped
	''' loads share it, so the second load overwrites the first.
	''' </summary>
	Private masSQLData(,) As String
	Private msApptDate As String = String.Empty
	''' <summary>
	''' Link id from the caller; when empty, no grouped list is loaded.
	''' </summary>
	Private msApptLinkID As String = String.Empty
	Private msApptID As String = String.Empty
	Private msResourceID As String = String.Empty
	''' <summary>
	''' Backs ActionTaken; Load resets it and cmdOK_Click sets it only after a completed cancel.
	''' </summary>
	Private mbResult As Boolean
	''' <summary>
	''' Wrappers that MMSetupListBoxes points at the designer list controls; the rest of the form
	''' reads checks and hidden ids through them.
	''' </summary>
	Private mclstGrouped As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Private mclstNotGrouped As GalraNo.Epm.Components.ListBox.MITAREXListBox
	''' <summary>
	''' Backs ApptCanceled; CancelAppointment clears it first and sets it only after both batches
	''' are submitted, and cmdOK_Click keeps the dialog open while it is False.
	''' </summary>
	Private mbApptCanceled As Boolean
	''' <summary>
	''' True until the constructor finishes, so the checkbox handlers ignore CheckStateChanged
	''' events raised while InitializeComponent sets up the controls.
	''' </summary>
	Private mbLoading As Boolean = True
	Private msPersonID As String
	Private msCancelReason As String
	''' <summary>
	''' Set while an ItemClick handler toggles a single row, so the matching checkbox handler does
	''' not push its state onto every row.
	''' </summary>
	Private mbNotGroupedList As Boolean = False
	Private mbGroupedList As Boolean = False
	''' <summary>
	''' Win32 call that releases the icon handle created by GetHicon in MMFormUseObjects.
	''' </summary>
	Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As System.IntPtr) As Boolean
	'Init the form with the mcmisc object so the calling project can pass in the object. The object is needed
	'access to module level functions.
	Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB, ByVal oPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook)
		' Stores the shared helpers that every query, message box and status call on this form
		' goes through; Load depends on them being set here.
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
		mcMisc = oMisc
		mcODBC = oODBC
		mcPlaybook = oPlaybook
		mbLoading = False
	End Sub
	Private Sub MMSetupListBoxes()

		' Both lists get the same layout: a narrow checkbox column, four visible text columns, and
		' a zero-width column 5 that holds the appointment id, which CancelAppointment reads back
		' through TextMatrix.
		mclstGrouped = lstGrouped
		With mclstGrouped
			.MMMisc = mcMisc
			.MMODBC = mcODBC
			.SetDefault(lstGrouped)
			.Columns = 6
			.ColumnWidth(0) = 33
			.ColumnWidth(1) = 107
			.ColumnWidth(2) = 107
			.ColumnWidth(3) = 113
			.ColumnWidth(4) = 100
			.ColumnWidth(5) = 0
			.ColumnStyle(0) = 256
			.ColumnText(0) = ""
			.ColumnText(1) = "Date/Time"
			.ColumnText(2) = "Event"
			.ColumnText(3) = "Resource"
			.ColumnText(4) = "Location"
			' Column 0 becomes the checkbox column that ItemClick tests against mmCheckGrouped.
			.UseCheckBox(0)
			.SetHeader()
			.RecalcHorizontalExtent()
			.AutoRespond = False
		End With

		' The ungrouped list mirrors the grouped setup exactly, so the row strings built in
		' MMLoadApptData fit either list.
		mclstNotGrouped = lstNotGrouped
		With mclstNotGrouped
			.MMMisc = mcMisc
			.MMODBC = mcODBC
			.SetDefault(lstNotGrouped)
			.Columns = 6
			.ColumnWidth(0) = 33
			.ColumnWidth(1) = 107
			.ColumnWidth(2) = 107
			.ColumnWidth(3) = 113
			.ColumnWidth(4) = 100
			.ColumnWidth(5) = 0
			.ColumnStyle(0) = 256
			.ColumnText(0) = ""
			.ColumnText(1) = "Date/Time"
			.ColumnText(2) = "Event"
			.ColumnText(3) = "Resource"
			.ColumnText(4) = "Location"
			.UseCheckBox(0)
			.SetHeader()
			.RecalcHorizontalExtent()
			.AutoRespond = False
		End With

	End Sub
	Private Sub MMFormUseObjects()
		'Initialize the form objects.
		Call GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdOK, "")
		Call GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdCancel, "")
		Call GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgForm, "APPTCANCEL")
		' Icon.FromHandle does not take ownership of the unmanaged handle that GetHicon creates,
		' so the icon is cloned into an owned copy before DestroyIcon releases the handle; without
		' the clone, the form icon would rest on a destroyed handle.
		Dim hIcon As System.IntPtr = CType(imgForm.Image, System.Drawing.Bitmap).GetHicon
		Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
		DestroyIcon(hIcon)
	End Sub
	Public Overloads Sub MMProcessMessage(ByRef MsgID As GalraNo.Epm.Components.Playbook.QBCalls, ByRef objCaller As Object, ByVal ParamArray avParms() As Object)
	End Sub

    Private Sub SetTabOrder()
        Me.SetToTopTabIndex(Me.cmdCancel)
        Me.SetToTopTabIndex(Me.cmdOK)
        Me.SetToTopTabIndex(Me.chkCancelUnlinked)
        Me.SetToTopTabIndex(Me.chkCancelLinked)
        Me.SetToTopTabIndex(Me.lstNotGrouped)
        Me.SetToTopTabIndex(Me.lstGrouped)
    End Sub

    ''' <summary>
    ''' Must run after MMLoadApptData because it tests ListCount. An empty list is disabled, and its
    ''' select-all checkbox is cleared and greyed with the colour names from mcMisc.
    ''' </summary>
    Private Sub MMPositionControls()
        If lstGrouped.ListCount < 1 Then
            lstGrouped.Enabled = False
            With chkCancelLinked
                .Enabled = False
                .CheckState = System.Windows.Forms.CheckState.Unchecked
                .BackColor = System.Drawing.Color.FromName(mcMisc.mmDisabledBackground)
                .ForeColor = System.Drawing.Color.FromName(mcMisc.mmDisabledText)
            End With
        End If

        If lstNotGrouped.ListCount < 1 Then
            lstNotGrouped.Enabled = False
            With chkCancelUnlinked
                .Enabled = False
                .CheckState = System.Windows.Forms.CheckState.Unchecked
                .BackColor = System.Drawing.Color.FromName(mcMisc.mmDisabledBackground)
                .ForeColor = System.Drawing.Color.FromName(mcMisc.mmDisabledText)
            End With
        End If
    End Sub
	Public WriteOnly Property ResourceID() As String
		Set(ByVal Value As String)
			msResourceID = Value
		End Set
	End Property
	''' <summary>
	''' Required: Go refuses to show the form when it is empty, and both list queries exclude this
	''' appointment by it.
	''' </summary>
	Public WriteOnly Property ApptID() As String
		Set(ByVal Value As String)
			msApptID = Value
		End Set
	End Property
	''' <summary>
	''' When empty, the ungrouped list is not loaded and MMPositionControls disables it.
	''' </summary>
	Public WriteOnly Property PersonID() As String
		Set(ByVal Value As String)
			msPersonID = Value
		End Set
	End Property
	Public WriteOnly Property ApptLinkID() As String
		Set(ByVal Value As String)

			msApptLinkID = Value
		End Set
	End Property
	''' <summary>
	''' Copied into lblCancelReason when CancelAppointment runs, if not empty; that label's text
	''' becomes cancel_reason in every update, or NULL when the label is empty.
	''' </summary>
	Public WriteOnly Property CancelReason() As String
		Set(ByVal Value As String)
			msCancelReason = Value
		End Set
	End Property
	''' <summary>
	''' Read by the caller after Go returns, to learn whether the cancel batches were submitted.
	''' </summary>
	Public Property ApptCanceled() As Boolean
		Get
			Return mbApptCanceled
		End Get
		Set(ByVal Value As Boolean)
			mbApptCanceled = Value
		End Set
	End Property
	Public Property ActionTaken() As Boolean
		Get
			Return mbResult
		End Get
		Set(ByVal Value As Boolean)
			mbResult = Value
		End Set
	End Property
	''' <summary>
	''' Entry point for callers: checks that ApptID was given, then shows the form modally, so the
	''' caller blocks until it closes and can then read ApptCanceled and ActionTaken.
	''' </summary>
	Public Sub Go()
		If msApptID = vbNullString Then
			mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, "")
			Exit Sub
		End If
		Me.ShowDialog()
	End Sub
	''' <summary>
	''' Example: a reason of it's becomes it''s, which the database reads back as a single quote
	''' inside the literal.
	''' </summary>
	Private Function SqlText(ByVal sValue As String) As String
		'Doubles single quotes so a value can be placed inside a quoted SQL literal
		Return Replace(sValue, "'", "''")
	End Function
	''' <summary>
	''' Runs from OK: asks for confirmation, then builds and runs two batches of MITAREXTransTSType
	''' entries, one for the linked appointments and one for the ungrouped list. Each cancel pairs a
	''' ng_update_slot_from_appt call with action FREE with an update that sets cancel_ind to Y and
	''' appt_kept_ind to N, skipping rows already kept or that have an enc_id.
	''' </summary>
	Private Sub CancelAppointment()
		Dim MorestsArray(,) As String

		Dim liCount, liCountOfTransactions, liRelatedApptCount As Short
		Dim liProcVerIndicator As Integer
		Dim liIndex As Short
		Dim aTrans() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
		Dim lsArrayTranses(,) As String = Nothing
		Dim liRetVal As Short
		Dim blnRelatedApptFound As Boolean
		Dim blnUnrelatedApptFound As Boolean
		Dim blnSuccess20 As Boolean
		' The license check result decides whether the linked batch size gets one extra slot.
		Dim mlcLicense As New GalraNo.Shared.Licensing.License.ZENREROLicense(mcMisc, mcODBC)
		With Me
			If msCancelReason <> vbNullString Then
				lblCancelReason.Text = msCancelReason
			End If
			MorestsArray = Nothing
			mbApptCanceled = False
			blnSuccess20 = mlcLicense.ValidateLicense(CType(1, ND.Product))
			Beep()
			liRetVal = mcMisc.ShowMessageBox("Confirm Cancel of this Appointment(s)", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, "")
			' Any answer other than OK falls through to the cleanup at the end, so nothing is
			' written and mbApptCanceled stays False.
			If liRetVal <> MsgBoxResult.Ok Then
			Else
				System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

				' A checked select-all box cancels by link id in the database rather than by the
				' rows shown in the list.
				If Me.chkCancelLinked.CheckState = System.Windows.Forms.CheckState.Checked Then
					blnRelatedApptFound = True
				Else
					blnRelatedApptFound = False
				End If
				If blnRelatedApptFound Then
					With mcTrans
						.Init()
						.Trans = "select"
						.Table = "appointments"
						.Columns = "appt_id"
						' Selects every still-open appointment in the group, with no appt_id
						' filter, so the appointment being cancelled is included.
						.Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and appt_link_id = '" & SqlText(msApptLinkID) & "' and (cancel_ind IS NULL or cancel_ind <> 'Y') and appt_kept_ind <> 'Y' "
					End With
					liRetVal = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, MorestsArray, miNumCols, mlNumRows))
					If blnSuccess20 = False Then
						' Batch size is two slots per row, plus one when the license check passed.
						' With 3 rows and a valid license this gives 7, so aTrans runs from 0 to 7
						' and slots 1 to 7 are available below.
						liRelatedApptCount = liRelatedApptCount + (mlNumRows * 2)
					Else
						liRelatedApptCount = liRelatedApptCount + (mlNumRows * 2) + 1
					End If

				Else
					mlNumRows = 0
					For liIndex = 1 To lstGrouped.ListCount
						liProcVerIndicator = liIndex
						If mclstGrouped.Checked(liProcVerIndicator - 1) = True Then
							mlNumRows = mlNumRows + 1
						End If
					Next
					' Counts the checked grouped rows, then reserves two slots per row plus two;
					' with 2 checked rows this gives 6.
					liRelatedApptCount = liRelatedApptCount + 2 + (mlNumRows * 2)
				End If
				' ReDim makes indices 0 through the count; slot 0 is never filled, because every
				' loop starts at 1.
				ReDim aTrans(liRelatedApptCount)
				For liIndex = 1 To liRelatedApptCount
					aTrans(liIndex) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
				Next
				If blnRelatedApptFound Then
					' Procedure calls fill slots 1 to n; when the loop ends, liIndex is n plus 1,
					' which is the slot the group-wide update goes into.
					For liIndex = 1 To UBound(MorestsArray, 2)
						With aTrans(liIndex).Procedure
							.ProcedureName = "ng_update_slot_from_appt"
							.AddParmVar("pi_practice_id", mcMisc.PracticeID, GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
							.AddParmVar("pi_appt_id", Trim(MorestsArray(1, liIndex)), GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
							.AddParmVar("pi_action", "FREE", GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
						End With
					Next
					' One statement cancels the whole group by appt_link_id, so this branch needs
					' only one update entry, however many rows there are.
					aTrans(liIndex).Sql = "update appointments set cancel_ind = 'Y', appt_kept_ind = 'N', cancel_reason = " & IIf(lblCancelReason.Text <> vbNullString, "'" & SqlText(lblCancelReason.Text) & "' ", "NULL ") & "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' " & _
						"and appt_link_id = '" & SqlText(msApptLinkID) & "' " & _
						"and appt_kept_ind <> 'Y' " & _
						"and enc_id is null "
					aTrans(liIndex).Signature = CType(-1, GalraNo.Epm.Components.Odbc.SignatureFormat)

				Else
					'loop through the entries and update each one
					liCount = 1
					For liIndex = 0 To lstGrouped.ListCount - 1
						liProcVerIndicator = liIndex
						If mclstGrouped.Checked(liProcVerIndicator) Then
							aTrans(liCount + liCountOfTransactions) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
							With aTrans(liCount + liCountOfTransactions).Procedure
								.ProcedureName = "ng_update_slot_from_appt"
								.AddParmVar("pi_practice_id", mcMisc.PracticeID, GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
								' Column 5 is the hidden appt_id column filled by MMLoadApptData.
								.AddParmVar("pi_appt_id", mclstGrouped.TextMatrix(liIndex, 5), GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
								.AddParmVar("pi_action", "FREE", GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
							End With

							liCountOfTransactions = liCountOfTransactions + 1
							' Matching on both appt_id and appt_link_id limits the update to a row
							' that still belongs to this group.
							aTrans(liCount + liCountOfTransactions).Sql = "update appointments set cancel_ind = 'Y', appt_kept_ind = 'N', cancel_reason = " & IIf(lblCancelReason.Text <> vbNullString, "'" & SqlText(lblCancelReason.Text) & "' ", "NULL ") & "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' " & _
							   "and appt_id = '" & SqlText(mclstGrouped.TextMatrix(liIndex, 5)) & "' " & _
							   "and appt_link_id = '" & SqlText(msApptLinkID) & "' " & _
							   "and appt_kept_ind <> 'Y' " & _
							   "and enc_id is null "
							aTrans(liCount + liCountOfTransactions).Signature = CType(-1, GalraNo.Epm.Components.Odbc.SignatureFormat)
							liCount = liCount + 1
						End If
					Next
				End If
				' Runs the linked batch through mcODBC and passes the result code to
				' mcMisc.Process before the ungrouped batch is built.
				liRetVal = mcMisc.Process(mcODBC.DBExecManyTS(aTrans, False, False))
				'now cancel the unlinked appts
				If blnUnrelatedApptFound Then
					With mcTrans
						.Init()
						.Trans = "Select"
						.Table = "appointments "
						.Columns = "appt_id"
						.Where = "Where person_id = '" & SqlText(msPersonID) & _
									"' and practice_id = '" & SqlText(mcMisc.PracticeID) & _
									"' and appt_id <> '" & SqlText(msApptID) & _
									"' and appt_date = '" & SqlText(VB6.Format(lblDate.Text, "YYYYMMDD")) & _
									"' and (delete_ind IS NULL or delete_ind <> 'Y') " & _
											 "and (cancel_ind IS NULL or cancel_ind <> 'Y') " & _
												"and appt_kept_ind <> 'Y' " & _
												"and location_id = (select location_id from appointments where practice_id = '" & _
												SqlText(mcMisc.PracticeID) & "' and appt_id = '" & SqlText(msApptID) & "') " & _
												"and appt_link_id is null "
					End With
					liRetVal = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, lsArrayTranses, miNumCols, mlNumRows))
					If blnSuccess20 = False Then
						liRelatedApptCount = liRelatedApptCount + (mlNumRows * 2)
					Else
						liRelatedApptCount = liRelatedApptCount + (mlNumRows * 2) + 1
					End If
				Else
					' Counts the checked ungrouped rows. liRelatedApptCount is not reset after the
					' first batch, so this size adds to the earlier one: 6 from two grouped rows,
					' plus 2, plus 2 for one ungrouped row gives 10.
					mlNumRows = 0
					For liIndex = 1 To lstNotGrouped.ListCount
						liProcVerIndicator = liIndex
						If mclstNotGrouped.Checked(liProcVerIndicator - 1) = True Then
							mlNumRows = mlNumRows + 1
						End If
					Next
					liRelatedApptCount = liRelatedApptCount + 2 + (mlNumRows * 2)
				End If
				' Reallocates aTrans for the second batch, replacing the entries of the batch
				' already submitted above.
				ReDim aTrans(liRelatedApptCount)
				For liIndex = 1 To liRelatedApptCount
					aTrans(liIndex) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
				Next
				If blnUnrelatedApptFound Then
					For liIndex = 1 To UBound(MorestsArray, 2)
						With aTrans(liIndex).Procedure
							.ProcedureName = "ng_update_slot_from_appt"
							.AddParmVar("pi_practice_id", mcMisc.PracticeID, GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
							.AddParmVar("pi_appt_id", Trim(lsArrayTranses(1, liIndex)), GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
							.AddParmVar("pi_action", "FREE", GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
						End With
					Next
					For liCountOfTransactions = 1 To UBound(MorestsArray, 2)
						aTrans(liCountOfTransactions + liIndex).Sql = "update appointments set cancel_ind = 'Y', appt_kept_ind = 'N', cancel_reason = " & IIf(lblCancelReason.Text <> vbNullString, "'" & SqlText(lblCancelReason.Text) & "' ", "NULL ") & "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' " & _
					  "and appt_link_id = '" & SqlText(Trim(lsArrayTranses(1, liIndex))) & "' " & _
					  "and appt_kept_ind <> 'Y' " & _
					  "and enc_id is null "
						aTrans(liCountOfTransactions + liIndex).Signature = CType(-1, GalraNo.Epm.Components.Odbc.SignatureFormat)
					Next
				Else
					'loop through the entries and update each one
					liCount = 1
					For liIndex = 0 To lstNotGrouped.ListCount - 1
						liProcVerIndicator = liIndex
						If mclstNotGrouped.Checked(liProcVerIndicator) Then
							aTrans(liCount + liCountOfTransactions) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
							With aTrans(liCount + liCountOfTransactions).Procedure
								.ProcedureName = "ng_update_slot_from_appt"
								.AddParmVar("pi_practice_id", mcMisc.PracticeID, GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
								.AddParmVar("pi_appt_id", mclstNotGrouped.TextMatrix(liIndex, 5), GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
								.AddParmVar("pi_action", "FREE", GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)

							End With
							liCountOfTransactions = liCountOfTransactions + 1
							' Unlike the grouped update, this one matches by appt_id alone,
							' because these rows are not limited to one link id.
							aTrans(liCount + liCountOfTransactions).Sql = "update appointments set cancel_ind = 'Y', appt_kept_ind = 'N', cancel_reason = " & IIf(lblCancelReason.Text <> vbNullString, "'" & SqlText(lblCancelReason.Text) & "' ", "NULL ") & "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' " & _
							   "and appt_id = '" & SqlText(mclstNotGrouped.TextMatrix(liIndex, 5)) & "' " & _
							   "and appt_kept_ind <> 'Y' " & _
							   "and enc_id is null "
							aTrans(liCount + liCountOfTransactions).Signature = CType(-1, GalraNo.Epm.Components.Odbc.SignatureFormat)
							liCount = liCount + 1

						End If
					Next
				End If
				liRetVal = mcMisc.Process(mcODBC.DBExecManyTS(aTrans, False, False))
				' Set only on the confirmed path, after both batches have been submitted.
				mbApptCanceled = True
			End If
		End With
		Erase aTrans

		' Reached on both the confirmed and declined paths, so the wait cursor set above is
		' restored either way.
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		mlcLicense = Nothing
	End Sub
	''' <summary>
	''' Fills the labels and both lists for the appointment in msApptID; Load calls it after the
	''' lists are set up and before MMPositionControls.
	''' </summary>
	Private Sub MMLoadApptData()
		Dim liIndex As Short
		Dim TempCheck As Integer
		Dim liCount As Short
		Dim lsAddString As String

		With mcTrans
			.Init()
			.Trans = "select"
			.Table = "appointments ap, events e"
			.Columns = "appt_date, event, cancel_reason"
			' VarColumns come back in mcTrans.Vars rather than into controls: date, start time and
			' end time, in that order.
			.VarColumns = "appt_date, begintime, endtime"
			.Where = "where ap.practice_id = '" & SqlText(mcMisc.PracticeID) & _
				"' and e.practice_id = '" & SqlText(mcMisc.PracticeID) & _
				"' and appt_id = '" & SqlText(msApptID) & _
				"' and e.event_id = ap.event_id "
			.FormatCol(1) = CType(1002, GalraNo.Epm.Components.Odbc.TransTypeFormat)
			.FormatCol(2) = CType(1000, GalraNo.Epm.Components.Odbc.TransTypeFormat)
			.VarFormat(2) = CType(14, GalraNo.Epm.Components.Odbc.TransTypeFormat)
			.VarFormat(3) = CType(14, GalraNo.Epm.Components.Odbc.TransTypeFormat)
		End With
		' DBTransSingle writes the three Columns into these controls in order: appt_date into
		' lblDate, event into lblEvent and cancel_reason into lblCancelReason. lblDate's text is
		' later reformatted as YYYYMMDD for the ungrouped query.
		moTrans(1) = lblDate
		moTrans(2) = lblEvent
		moTrans(3) = lblCancelReason
		liCount = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
		msApptDate = Trim(mcTrans.Vars(1))
		' Builds the text as start thru end, then passes it through mcMisc.ClipText together with
		' the label.
		lblApptTime.Text = Trim(mcTrans.Vars(2)) & " thru " & Trim(mcTrans.Vars(3))
		lblApptTime.Text = mcMisc.ClipText(lblApptTime.Text, lblApptTime)

		'Load Grouped appointments
		If msApptLinkID <> vbNullString Then
			With mcTrans
                .Init()
                .Trans = "select"
                ' The inner join with appointment_members yields one row per member resource, so
                ' an appointment with two resources appears twice in the list.
                .Table = "appointments a join events e on a.practice_id = e.practice_id and  a.event_id = e.event_id " & _
                 "join appointment_members am on a.practice_id = am.practice_id and a.appt_id = am.appt_id and a.appt_date = am.appt_date " & _
                 "join resources r on a.practice_id = r.practice_id and am.resource_id = r.resource_id " & _
                   "join location_mstr lm on a.location_id = lm.location_id"
                .Columns = "a.appt_date, begintime, e.event, r.description, lm.location_name, a.appt_id"
                ' Lists the other open appointments in the same group, leaving out the appointment
                ' being cancelled and any rescheduled, cancelled or kept ones.
                .Where = "where a.practice_id = '" & SqlText(mcMisc.PracticeID) & _
                    "' and a.appt_link_id = '" & SqlText(msApptLinkID) & _
                    "' and a.appt_id <> '" & SqlText(msApptID) & _
                    "' and (a.resched_ind IS NULL or a.resched_ind <> 'Y') " & _
                    "and (a.cancel_ind IS NULL or a.cancel_ind <> 'Y') " & _
                    "and appt_kept_ind <> 'Y' "
                .OrderBy = "order by a.appt_date"
                .FormatCol(1) = CType(2, GalraNo.Epm.Components.Odbc.TransTypeFormat)
                .FormatCol(2) = CType(14, GalraNo.Epm.Components.Odbc.TransTypeFormat)
            End With
			liCount = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows))
			If mlNumRows > 0 Then
				With mclstGrouped
					For liIndex = 1 To mlNumRows
						TempCheck = liIndex
						' The row text starts with a tab, so column 0, the checkbox column, stays
						' empty. Then come date/time, event, resource, location and the hidden
						' appt_id, matching the six columns set in MMSetupListBoxes.
						lsAddString = Chr(9) & Trim(masSQLData(1, liIndex)) & "/" & Trim(masSQLData(2, liIndex)) & Chr(9) & Trim(masSQLData(3, liIndex)) & Chr(9) & Trim(masSQLData(4, liIndex)) & Chr(9) & Trim(masSQLData(5, liIndex)) & Chr(9) & Trim(masSQLData(6, liIndex))
						.AddItem((lsAddString))
						' Grouped rows start checked, in line with the CheckAll(True) call that
						' Load makes later.
						.Checked(TempCheck - 1) = True
					Next
				End With
			Else
				''=========================================================================================
				'   - Gets some controlling lines. 
				''-----------------------------------------------------------------------------------------
				With mclstGrouped
                    lsAddString = vbNullString
                    ' A blank row keeps the grouped list enabled when the link id matched nothing
                    ' else, because MMPositionControls disables only a list with no rows.
                    .AddItem(lsAddString)
                End With
			End If
		End If

		If msPersonID <> vbNullString Then
            With mcTrans
                .Init()
                .Trans = "select"
                .Columns = "a.appt_date, begintime, e.event, r.description, lm.location_name, a.appt_id"
                .Table = "appointments a join events e on a.practice_id = e.practice_id and  a.event_id = e.event_id " & _
             "join appointment_members am on a.practice_id = am.practice_id and a.appt_id = am.appt_id and a.appt_date = am.appt_date " & _
             "join resources r on a.practice_id = r.practice_id and am.resource_id = r.resource_id " & _
             "join location_mstr lm on a.location_id = lm.location_id"
                ' Finds this person's other open appointments on or after the displayed date; the
                ' date is read from lblDate, so the first query must already have run.
                .Where = "Where a.practice_id = '" & SqlText(mcMisc.PracticeID) & _
                    "' and a.person_id = '" & SqlText(msPersonID) & _
                    "' and a.appt_id <> '" & SqlText(msApptID) & _
                    "' and a.appt_date >= '" & SqlText(VB6.Format(lblDate.Text, "YYYYMMDD")) & _
                    "' and (a.delete_ind IS NULL or a.delete_ind <> 'Y') " & _
                    "and (a.cancel_ind IS NULL or a.cancel_ind <> 'Y') " & _
                    "and (a.resched_ind IS NULL or a.resched_ind <> 'Y') " & _
                    "and appt_kept_ind <> 'Y' "
                ' Leaves out members of this group, which the grouped list already shows; the
                ' explicit is null test is needed because a null appt_link_id never satisfies <>.
                If msApptLinkID <> vbNullString Then .Where = .Where & "and (appt_link_id <> '" & SqlText(msApptLinkID) & "' or appt_link_id is null)"
                .OrderBy = "order by a.appt_date, a.begintime"
                .FormatCol(1) = CType(2, GalraNo.Epm.Components.Odbc.TransTypeFormat)
                .FormatCol(2) = CType(14, GalraNo.Epm.Components.Odbc.TransTypeFormat)
            End With

            liCount = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows))

			'Load Un-Grouped appointments
			If mlNumRows > 0 Then
				With mclstNotGrouped
					For liIndex = 1 To mlNumRows
						TempCheck = liIndex
						lsAddString = Chr(9) & Trim(masSQLData(1, liIndex)) & "/" & Trim(masSQLData(2, liIndex)) & Chr(9) & Trim(masSQLData(3, liIndex)) & Chr(9) & Trim(masSQLData(4, liIndex)) & Chr(9) & Trim(masSQLData(5, liIndex)) & Chr(9) & Trim(masSQLData(6, liIndex))
						' Ungrouped rows are added unchecked, so they are cancelled only when the
						' user checks them.
						.AddItem((lsAddString))
					Next
				End With
			End If
		End If


	End Sub

    ''' <summary>
    ''' Pushes the select-all checkbox onto every grouped row through ColumnChecked, except during
    ''' construction and while lstGrouped_ItemClick is toggling a single row and syncing the box
    ''' from the list.
    ''' </summary>
    Private Sub chkCancelLinked_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCancelLinked.CheckStateChanged
        If Not mbLoading Then
            If mbGroupedList = False Then
                If chkCancelLinked.CheckState = System.Windows.Forms.CheckState.Checked Then
                    mclstGrouped.ColumnChecked = True
                Else
                    mclstGrouped.ColumnChecked = False
                End If
            End If
        End If
	End Sub
    ''' <summary>
    ''' Same rule as the linked checkbox, applied to the ungrouped list and guarded by
    ''' mbNotGroupedList.
    ''' </summary>
    Private Sub chkCancelUnLinked_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCancelUnlinked.CheckStateChanged
        If Not mbLoading Then
            If mbNotGroupedList = False Then

                If chkCancelUnlinked.CheckState = System.Windows.Forms.CheckState.Checked Then
                    mclstNotGrouped.ColumnChecked = True
                Else
                    mclstNotGrouped.ColumnChecked = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Cancel button is pressed
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' Closing here leaves ActionTaken at the False that Load set.
		mbApptCanceled = False
		Me.Close()
	End Sub
    ''' <summary>
    ''' the ok button was pressed so process the cancel
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		' CancelAppointment leaves mbApptCanceled False when the confirmation is declined, so the
		' dialog stays open for another try.
		CancelAppointment()
		If mbApptCanceled = False Then
			Exit Sub
		End If
		ActionTaken = True
		Me.Close()
	End Sub
    ''' <summary>
    ''' form is loading, so set up the controls and load the appointments
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
	Private Sub frmApptCancel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		Call mcMisc.SetFormDefaults(Me, True)
		SetTabOrder()
		MMFormUseObjects()
		' MMSetupListBoxes, called below, points both fields at the designer controls lstGrouped
		' and lstNotGrouped.
		mclstGrouped = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		mclstNotGrouped = New GalraNo.Epm.Components.ListBox.MITAREXListBox

		MMSetupListBoxes()

		' Order matters: the lists are configured before rows are added, and MMPositionControls
		' needs the loaded row counts.
		MMLoadApptData()

		MMPositionControls()

		' Checks every grouped row, so by default every listed group member is marked for
		' cancelling.
		mclstGrouped.CheckAll(True)
		mbResult = False

		mcPlaybook.MMStatusMsg(CType(0, GalraNo.Epm.Components.Playbook.StatusMsgCalls), Nothing)
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
    ''' <summary>
    ''' the form was closed
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
	Private Sub frmApptCancel_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		' Clears the label references held for DBTransSingle and the helper objects, then disposes
		' the form.
		System.Array.Clear(moTrans, 0, moTrans.Length)
		mcTrans = Nothing
		mclstGrouped = Nothing
		mclstNotGrouped = Nothing
		Dispose()
	End Sub
    ''' <summary>
    ''' the the lstGrouped is clicked set it's checked property
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <param name="ColNum"></param>
    ''' <param name="AreaType"></param>
    ''' <param name="Button"></param>
    ''' <param name="Shift"></param>
	Private Sub lstGrouped_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstGrouped.ItemClick
        mbGroupedList = False
        If mclstGrouped.ListCount = 0 Then
            Exit Sub
        End If
        Select Case ColNum
            Case mmCheckGrouped
                ' A left click on the header flips every row through ColumnChecked and mirrors
                ' that on chkCancelLinked. The CheckState change runs the checkbox handler, which
                ' writes the same value back, and then the method returns.
                If AreaType = 6 And Button = 1 Then
                    'All of the grouped appointments are being checked by the header
                    mclstGrouped.ColumnChecked = (Not mclstGrouped.ColumnChecked)
                    If mclstGrouped.ColumnChecked = True Then
                        chkCancelLinked.CheckState = System.Windows.Forms.CheckState.Checked
                    Else
                        chkCancelLinked.CheckState = System.Windows.Forms.CheckState.Unchecked
                    End If
                    Exit Sub
                ElseIf AreaType = 5 And Button = 1 Then
                    'A grouped appointment is being checked
                    mclstGrouped.Checked(Index) = (Not mclstGrouped.Checked(Index))

                    ' Marks the row as already toggled, so the block below does not toggle it back
                    ' and the checkbox handler does not apply its state to every row.
                    mbGroupedList = True

                End If
                ' Any other click in the checkbox column, such as one with a non-left button,
                ' toggles the clicked row here, so each such click changes the row exactly once.
                With mclstGrouped
                    Dim lIndex As Short = .ListIndex
                    If mbGroupedList Then
                        ' Already toggled above.
                    ElseIf .Checked(Index) Then
                        .Checked(Index) = False
                    Else
                        .Checked(Index) = True
                    End If
                End With
                ' Brings chkCancelLinked in line with the list's ColumnChecked after a single row
                ' changes.
                If mclstGrouped.ColumnChecked = True Then
                    chkCancelLinked.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    chkCancelLinked.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If
                ' Cleared after syncing, so later changes the user makes to the checkbox again
                ' reach every row.
                mbGroupedList = False
        End Select
    End Sub
    ''' <summary>
    ''' the lstNotGrouped is clicked so set its checked property
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <param name="ColNum"></param>
    ''' <param name="AreaType"></param>
    ''' <param name="Button"></param>
    ''' <param name="Shift"></param>
    Private Sub lstNotGrouped_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstNotGrouped.ItemClick
        ' Same flow as lstGrouped_ItemClick, applied to the ungrouped list, chkCancelUnlinked and
        ' mbNotGroupedList.
        mbNotGroupedList = False
        If mclstNotGrouped.ListCount = 0 Then
            Exit Sub
        End If
        Select Case ColNum
            Case mmCheckGrouped
                If AreaType = 6 And Button = 1 Then
                    'All of the unlinked appointments are being checked by the header
                    mclstNotGrouped.ColumnChecked = (Not mclstNotGrouped.ColumnChecked)
                    If mclstNotGrouped.ColumnChecked = True Then
                        chkCancelUnlinked.CheckState = System.Windows.Forms.CheckState.Checked
                    Else
                        chkCancelUnlinked.CheckState = System.Windows.Forms.CheckState.Unchecked
                    End If

                    Exit Sub
                ElseIf AreaType = 5 And Button = 1 Then
                    'An unlinked appointment is being checked
                    mclstNotGrouped.Checked(Index) = (Not mclstNotGrouped.Checked(Index))
                    ' Marks the row as already toggled so the block below leaves it alone, and
                    ' keeps chkCancelUnLinked_CheckStateChanged from applying the box's state to
                    ' every row.
                    mbNotGroupedList = True

                End If


                With mclstNotGrouped
                    Dim lIndex As Short = .ListIndex
                    If mbNotGroupedList Then
                        ' Already toggled above.
                    ElseIf .Checked(Index) Then
                        .Checked(Index) = False
                    Else
                        .Checked(Index) = True
                    End If
                End With
                ' Brings chkCancelUnlinked in line with the ungrouped list's ColumnChecked after a
                ' row or header change.
                If mclstNotGrouped.ColumnChecked = True Then
                    chkCancelUnlinked.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    chkCancelUnlinked.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If

        End Select
    End Sub
End Class
