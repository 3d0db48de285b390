' Modal dialog that adds or edits one patient_provider row, linking a person to a provider under a
' numbered practice preference with optional effective and expiration dates and an expiration
' reason. A caller sets Mode, PersonID and, when editing, Alias_Renamed, then calls Go. Load binds
' the provider search box, fills the reason and preference lists and, in edit mode, reads the row
' back into the controls. While the form is open, control events set the shared dirty flag and
' keep the provider search filtered to the chosen preference, and msProvider holds the provider ID
' behind the text shown. OK validates the input, rejects date ranges that meet another row for the
' same person and preference, runs the INSERT or UPDATE and posts a refresh message; closing with
' unsaved changes asks whether to save.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.CommonDialog
Imports GalraNo.Epm.Components.Playbook


Partial Friend Class frmAMPatProv
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Helpers passed in by the constructor: mcMisc supplies messages, validation, the practice ID
	''' and string parsing, and every query in the form goes through mcODBC.
	''' </summary>
	Private mcMisc As MITAREXMisc
	Private mcODBC As NGEPMCDB
	Private mcPlaybook As Playbook.MITAREXPlayBook
    Private mcEventSettings As MITAREXEventSettings
    ''' <summary>
    ''' Created in the constructor but bound to the form's controls only in InitSearch during Load;
    ''' released in FormClosed.
    ''' </summary>
    Private mcProviderSearch As MITAREXSearch
    ''' <summary>
    ''' Holds mmModeNew (1) or mmModeOpen (2); for any other value Load shows a parameter message
    ''' and neither reads a row nor sets a title.
    ''' </summary>
    Private myMode As Byte
	''' <summary>
	''' Set by the change handlers of the editable controls and cleared at the end of Load and after
	''' a successful save; OK and FormClosing read it to decide whether anything needs saving.
	''' </summary>
	Private mbDirty As Boolean
	''' <summary>
	''' When True, FormClosing skips the save prompt; Load sets it to False.
	''' </summary>
	Private mbForceUnload As Boolean
	''' <summary>
	''' pat_provider_id of the row being edited. It is empty for a new row, and the overlap query,
	''' UPDATE, SELECT and WhoWhen filters all key on it.
	''' </summary>
	Private msAlias As String = String.Empty
	Private msPersonID As String = String.Empty
	''' <summary>
	''' Result code the caller reads through Status: Load and Cancel set 3006, and a completed save
	''' sets 3011.
	''' </summary>
	Private miStatus As Short
	''' <summary>
	''' Provider ID behind the provider text box, filled from a search list row, the lookup form or
	''' the SELECT. When it is empty, ValidateData blanks the text, so a typed name without an ID
	''' fails validation.
	''' </summary>
	Private msProvider As String = String.Empty
	''' <summary>
	''' True while Load fills the controls, so the preference handlers do not clear the search or
	''' notify event settings for values set by code.
	''' </summary>
	Private mbLoading As Boolean
	''' <summary>
	''' Set when the last INSERT or UPDATE in SQL ended in an error.
	''' </summary>
	Private mbSqlFailed As Boolean
	
	''' <summary>
	''' Frees the native icon handle made by Bitmap.GetHicon in Load, because Icon.FromHandle does
	''' not take ownership of it.
	''' </summary>
	Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean
	
	
	
	''' <summary>
	''' Exposes the same flag the change handlers set, so a caller can read or reset it.
	''' </summary>
	Public Property Dirty() As Boolean
		Get
			Dirty = mbDirty
		End Get
		
		Set(ByVal Value As Boolean)
			mbDirty = Value
		End Set
	End Property
	
	''' <summary>
	''' Stores the shared helpers and builds the provider search object over them; the search cannot
	''' be used until InitSearch binds its controls during Load.
	''' </summary>
	Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As Playbook.MITAREXPlayBook, ByVal oEventSettings As MITAREXEventSettings)
		MyBase.New()
		
		' This call is required by the Windows Form Designer.
		InitializeComponent()
		
		' Add any initialization after the InitializeComponent() call.
		mcMisc = oMisc
		mcODBC = oODBC
		mcEventSettings = oEventSettings
		mcPlaybook = oPlaybook
		mcProviderSearch = New MITAREXSearch(mcMisc, mcODBC)
	End Sub
	
	''' <summary>
	''' Shows the form modally over the active form. Because And binds tighter than Or, the call is
	''' refused when the person ID is empty in either mode, or when mode is open and no alias was
	''' given. Mode, Alias_Renamed and PersonID must therefore be set before this call.
	''' </summary>
	Public Sub Go()
		If myMode = mmModeOpen And msAlias = vbNullString Or msPersonID = vbNullString Then
			Call mcMisc.ShowMessageBox("This screen has received incorrect parameters!", vbExclamation)
		Else
			Me.ShowDialog(System.Windows.Forms.Form.ActiveForm)
		End If
	End Sub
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
	''' <summary>
	''' Fixed mode code compared against Mode; mmModeNew is 1 and mmModeOpen below is 2.
	''' </summary>
	Public ReadOnly Property mmModeNew() As Byte
		Get
			mmModeNew = 1
		End Get
	End Property
	''' <summary>
	''' Read after Go returns to learn how the dialog ended; see miStatus.
	''' </summary>
	Public ReadOnly Property Status() As Short
		Get
			Status = miStatus
		End Get
	End Property
	Public ReadOnly Property mmModeOpen() As Byte
		Get
			mmModeOpen = 2
		End Get
	End Property
	''' <summary>
	''' Tab order runs preference, provider, effective date, expiration date, reason, then OK and
	''' Cancel.
	''' </summary>
	Private Sub SetTabOrder()
		Me.cboPreference.TabIndex = 0
		Me.txtProvider.TabIndex = 1
		Me.txtEffDate.TabIndex = 2
		Me.txtExpDate.TabIndex = 3
		Me.cboReason.TabIndex = 4
		Me.cmdOK.TabIndex = 5
		Me.cmdCancel.TabIndex = 6
	End Sub
	
    ''' <summary>
    ''' A new preference changes which provider type is valid. The typed provider and any search
    ''' results are therefore cleared, and the search filter is rebuilt for the new preference
    ''' number.
    ''' </summary>
    Private Sub cboPreference_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPreference.Change
        If mbLoading Then Exit Sub

        ' Forwards the change to the click handler so event settings are notified in the same way
        ' as for a click.
        Call cboPreference_ClickEvent(cboPreference, New System.EventArgs())
        mbDirty = True

        'clear out the search box
        mcProviderSearch.Clear()
        Me.txtProvider.Text = vbNullString
        Call MMReloadSearch()
    End Sub

    ''' <summary>
    ''' Passes the combo to the configured event settings as a combo click; this is skipped during
    ''' Load.
    ''' </summary>
    Private Sub cboPreference_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPreference.ClickEvent
        If mbLoading Then Exit Sub

        mcEventSettings.UseObject(cboPreference, EventAction.ngEAClickCombo)
    End Sub

	''' <summary>
	''' Closing the drop-down counts as a click for event settings.
	''' </summary>
	Private Sub cboPreference_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPreference.CloseUp
		Call cboPreference_ClickEvent(cboPreference, New System.EventArgs())
		
	End Sub
	
    ''' <summary>
    ''' Only the Down arrow is forwarded, as a separate down-arrow combo action; other keys do
    ''' nothing here.
    ''' </summary>
    Private Sub cboPreference_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboPreference.KeyDown
        Dim KeyCode As Short = e.KeyCode

        If KeyCode = System.Windows.Forms.Keys.Down Then
            mcEventSettings.UseObject(cboPreference, EventAction.ngEADownArrowCombo)
        End If

    End Sub

	''' <summary>
	''' Leaving the combo also reports a click, so event settings see the final choice even when it
	''' was made by keyboard.
	''' </summary>
	Private Sub cboPreference_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPreference.Leave
		
		Call cboPreference_ClickEvent(cboPreference, New System.EventArgs())
		
	End Sub
	
    ''' <summary>
    ''' This handler has no mbLoading guard, unlike the preference combo. Filling the reason during
    ''' Load therefore marks the form dirty until Load resets the flag.
    ''' </summary>
    Private Sub cboReason_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboReason.Change
        Call cboReason_ClickEvent(cboReason, New System.EventArgs())
        mbDirty = True
    End Sub

    Private Sub cboReason_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboReason.ClickEvent
        mcEventSettings.UseObject(cboReason, EventAction.ngEAClickCombo)
    End Sub

	Private Sub cboReason_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboReason.CloseUp
		
		Call cboReason_ClickEvent(cboReason, New System.EventArgs())
		
	End Sub
	
    Private Sub cboReason_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboReason.KeyDown
        Dim KeyCode As Short = e.KeyCode

        If KeyCode = System.Windows.Forms.Keys.Down Then
            mcEventSettings.UseObject(cboReason, EventAction.ngEADownArrowCombo)
        End If

    End Sub

	Private Sub cboReason_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboReason.Leave
		
		Call cboReason_ClickEvent(cboReason, New System.EventArgs())
		
	End Sub
	
	''' <summary>
	''' Records the cancel status before closing; FormClosing still offers to save when the form is
	''' dirty.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		miStatus = 3006
		
		Me.Close()
		
	End Sub
	
    ''' <summary>
    ''' Builds 1-based arrays of required controls and their labels for mcMisc.ValidateForm; slot 0
    ''' is unused. The preference and provider are always required, and the reason only when an
    ''' expiration date is present. The Boolean result comes back as a Short, so success is -1 and
    ''' failure is 0. bFlag is passed through unchanged.
    ''' </summary>
    Private Function ValidateData(ByVal bFlag As Boolean) As Short
        Dim lControls(3) As Object
        Dim lLabels(3) As Object

        lControls(1) = cboPreference
        lLabels(1) = lblPreferenceName

        ' A provider name with no provider ID behind it is treated as empty, so ValidateForm sees
        ' a blank required field.
        If String.IsNullOrEmpty(msProvider) Then
            Me.txtProvider.Text = vbNullString
        End If

        lControls(2) = txtProvider
        lLabels(2) = lblProvider

        ' An expiration date makes the reason required. With no expiration date, slot 3 holds
        ' Nothing and only the preference and provider are checked.
        If Len(txtExpDate.RawData) > 0 Then
            lControls(3) = cboReason
            lLabels(3) = lblExpirationReason
        Else
            lControls(3) = Nothing
            lLabels(3) = Nothing
        End If


        ValidateData = CBool(mcMisc.ValidateForm(lControls, lLabels, bFlag))
        ' Drops the control references once validation is done.
        Array.Clear(lControls, 0, lControls.Length)
        Array.Clear(lLabels, 0, lLabels.Length)
    End Function
	
	''' <summary>
	''' Returns True and shows a message when another patient_provider row for the same practice,
	''' person and preference number has a date range that meets the one entered. One of four
	''' queries is built, depending on which of the two dates is filled. Each query excludes the row
	''' being edited by its alias; with no alias, the not-null test keeps all rows. Any returned row
	''' counts, so a row count above zero is enough.
	''' </summary>
	Private Function MMCheckOverlappingDates() As Boolean
		On Error GoTo MMCheckOverlappingDates_Error
		
		Dim Trans As New MITAREXTransType
		Dim lMaxCols As Short
		Dim lMaxRows As Integer
		Dim lArrayHold(,) As String
		Dim s As Short
		
		MMCheckOverlappingDates = False
		
		lArrayHold = Nothing
		
		With Trans
			' With both dates given, a row conflicts when its range contains either entered date,
			' lies inside the entered range, has no dates at all, or is open on a side the entered
			' range reaches. For example, entering day 10 to day 20 against a row that starts on
			' day 5 with no expiration matches the eff_date <= start with blank exp_date test.
			If Len(txtEffDate.RawData) > 0 And Len(txtExpDate.RawData) > 0 Then
				.Init()
				.Trans = "SELECT"
				.Table = "patient_provider"
				.Columns = "pat_provider_id"
				.Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' "
				If msAlias = vbNullString Then
					.Where = .Where & "and not pat_provider_id is null "
				Else
					.Where = .Where & "and pat_provider_id <> '" & msAlias & "' "
				End If
                ' The preference number is the first tab-separated field of the selected item's
                ' tag, which MMLoadPreferences sets to the ud_pat_prov column number. Dates are
                ' compared as the text DBFormat produces.
                .Where = .Where & "and person_id = '" & msPersonID & "' " & _
                                  "and ud_pat_prov_nbr = " & mcMisc.StringParse(Me.cboPreference.ListItems.Item(Me.cboPreference.ListIndex).TagVariant, vbTab, 1, 1) & " " & _
                                  "and (" & _
                                  "('" & mcODBC.DBFormat(txtEffDate.Text, TransTypeFormat.mmFormatDate, False) & "' >= eff_date and '" & mcODBC.DBFormat(txtEffDate.Text, TransTypeFormat.mmFormatDate, False) & "' <= exp_date) or " & _
                                  "('" & mcODBC.DBFormat(txtExpDate.Text, TransTypeFormat.mmFormatDate, False) & "' >= eff_date and '" & mcODBC.DBFormat(txtExpDate.Text, TransTypeFormat.mmFormatDate, False) & "' <= exp_date) or " & _
                                  "(" & mcODBC.GetDBIsBlankOrNull("eff_date") & " and " & mcODBC.GetDBIsBlankOrNull("exp_date") & " ) or " & _
                                  "(eff_date between '" & mcODBC.DBFormat(txtEffDate.Text, TransTypeFormat.mmFormatDate, False) & "' and '" & mcODBC.DBFormat(txtExpDate.Text, TransTypeFormat.mmFormatDate, False) & "') or " & _
                                  "(exp_date between '" & mcODBC.DBFormat(txtEffDate.Text, TransTypeFormat.mmFormatDate, False) & "' and '" & mcODBC.DBFormat(txtExpDate.Text, TransTypeFormat.mmFormatDate, False) & "') or " & _
                                  "(eff_date <= '" & mcODBC.DBFormat(txtEffDate.Text, TransTypeFormat.mmFormatDate, False) & "' and " & mcODBC.GetDBIsBlankOrNull("exp_date") & ") or " & _
                                  "(exp_date >= '" & mcODBC.DBFormat(txtExpDate.Text, TransTypeFormat.mmFormatDate, False) & "' and " & mcODBC.GetDBIsBlankOrNull("eff_date") & ") )"
			End If
			
			' With only an effective date, the entered range has no end. Any row whose expiration
			' is on or after that date, or is blank, therefore conflicts.
			If Len(txtEffDate.RawData) > 0 And Len(txtExpDate.RawData) = 0 Then
				.Init()
				.Trans = "SELECT"
				.Table = "patient_provider"
				.Columns = "pat_provider_id"
				.Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' "
				If msAlias = vbNullString Then
					.Where = .Where & "and not pat_provider_id is null "
				Else
					.Where = .Where & "and pat_provider_id <> '" & msAlias & "' "
				End If
                .Where = .Where & "and person_id = '" & msPersonID & "' " & _
                                  "and ud_pat_prov_nbr = " & mcMisc.StringParse(Me.cboPreference.ListItems.Item(Me.cboPreference.ListIndex).TagVariant, vbTab, 1, 1) & " " & _
                                  "and (" & _
                                  "('" & mcODBC.DBFormat(txtEffDate.Text, TransTypeFormat.mmFormatDate, False) & "' between eff_date and exp_date) or " & _
                                  "(" & mcODBC.GetDBIsBlankOrNull("eff_date") & " and " & mcODBC.GetDBIsBlankOrNull("exp_date") & ") or " & _
                                  "(" & mcODBC.GetDBIsNotBlankOrNull("eff_date") & " and " & mcODBC.GetDBIsBlankOrNull("exp_date") & ") or " & _
                                  "('" & mcODBC.DBFormat(txtEffDate.Text, TransTypeFormat.mmFormatDate, False) & "' <= exp_date) )"
			End If
			
			' With only an expiration date, the entered range has no start. Any row whose
			' effective date is on or before that date, or is blank, therefore conflicts.
			If Len(txtEffDate.RawData) = 0 And Len(txtExpDate.RawData) > 0 Then
				.Init()
				.Trans = "SELECT"
				.Table = "patient_provider"
				.Columns = "pat_provider_id"
				.Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' "
				If msAlias = vbNullString Then
					.Where = .Where & "and not pat_provider_id is null "
				Else
					.Where = .Where & "and pat_provider_id <> '" & msAlias & "' "
				End If
                .Where = .Where & "and person_id = '" & msPersonID & "' " & _
                                  "and ud_pat_prov_nbr = " & mcMisc.StringParse(Me.cboPreference.ListItems.Item(Me.cboPreference.ListIndex).TagVariant, vbTab, 1, 1) & " " & _
                                  "and (" & _
                                  "('" & mcODBC.DBFormat(txtExpDate.Text, TransTypeFormat.mmFormatDate, False) & "' between eff_date and exp_date) or " & _
                                  "(" & mcODBC.GetDBIsBlankOrNull("eff_date") & " and " & mcODBC.GetDBIsBlankOrNull("exp_date") & ") or " & _
                                  "(" & mcODBC.GetDBIsBlankOrNull("eff_date") & " and " & mcODBC.GetDBIsNotBlankOrNull("exp_date") & ") or " & _
                                  "('" & mcODBC.DBFormat(txtExpDate.Text, TransTypeFormat.mmFormatDate, False) & "' >= eff_date) )"
			End If
			
			' With no dates, the entered range covers all time, so any other row with the same
			' preference number conflicts.
			If Len(txtEffDate.RawData) = 0 And Len(txtExpDate.RawData) = 0 Then
				.Init()
				.Trans = "SELECT"
				.Table = "patient_provider"
				.Columns = "pat_provider_id"
				.Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' "
				If msAlias = vbNullString Then
					.Where = .Where & "and not pat_provider_id is null "
				Else
					.Where = .Where & "and pat_provider_id <> '" & msAlias & "' "
				End If
                .Where = .Where & "and person_id = '" & msPersonID & "' " & _
                                  "and ud_pat_prov_nbr = " & mcMisc.StringParse(Me.cboPreference.ListItems.Item(Me.cboPreference.ListIndex).TagVariant, vbTab, 1, 1)
			End If
			
			With mcMisc
				' Loads the matching IDs into lArrayHold; only the row count is used.
				s = .Process(mcODBC.DBLoadArray(Trans, lArrayHold, lMaxCols, lMaxRows, Nothing))
				If lMaxRows > 0 Then
                    MMCheckOverlappingDates = True
                    .ShowMessageBox("Overlapping dates are not allowed for a preference and patient combination.")
                End If
			End With
		End With
		
MMCheckOverlappingDates_CleanExit: 
		Trans = Nothing
		Exit Function
		
' On an error the message is shown, and the function returns the False set at its start.
MMCheckOverlappingDates_Error: 
		Call mcMisc.MMErrorMsg(Err, TypeName(Me), "MMCheckOverlappingDates")
		GoTo MMCheckOverlappingDates_CleanExit
	End Function
	
    ''' <summary>
    ''' The save runs in this order: validate required fields, close without saving when nothing
    ''' changed, reject overlaps, check date order, write the row, then notify other screens. Every
    ''' check that fails leaves the form open with mbDirty still True. FormClosing uses that flag to
    ''' tell that a save started from its prompt did not finish.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        If ValidateData(True) = False Then Exit Sub 'Bad data!

        If Not mbDirty Then 'Not dirty, Exit
            cmdCancel_Click(cmdCancel, New System.EventArgs())
            Exit Sub
        End If

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        If MMCheckOverlappingDates() Then
            txtEffDate.Focus()
            Exit Sub
        End If

        If Len(txtEffDate.RawData) > 0 And Len(txtExpDate.RawData) > 0 Then
            ' Both dates are compared as strings in DBFormat's date form. An effective date later
            ' than the expiration date is refused; equal dates pass.
            If mcODBC.DBFormat(txtEffDate.Text, TransTypeFormat.mmFormatDate, False) > mcODBC.DBFormat(txtExpDate.Text, TransTypeFormat.mmFormatDate, False) Then
                mcMisc.ShowMessageBox("The effective date must be less than or equal to the expiration date.")
                txtEffDate.Focus()
                Exit Sub
            End If
        End If

        ' Cleared before the call because SQL only ever sets it, on error; a failed write leaves
        ' the form open and dirty.
        mbSqlFailed = False
        If myMode = mmModeNew Then
            Call SQL("INSERT")
        Else
            Call SQL("UPDATE")
        End If
        If mbSqlFailed Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        'UPGRADE_WARNING: Couldn't resolve default property of object mcPlaybook.MMPostMessage(QBTest.Message). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        mcPlaybook.MMPostMessage(GalraNo.Epm.Components.Playbook.QBCalls.mmWRRefreshProviderPayer, vbNullString, (msPersonID))
        ' After a successful write, a provider/payer refresh message is posted for this person.
        ' The flag is then cleared before Close so FormClosing does not ask to save again.
        mbDirty = False
        Me.Close()
        ' The saved status replaces the 3006 set in Load and is the value Status returns to the
        ' caller.
        miStatus = 3011

        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
	
	''' <summary>
	''' Forwards the click to the provider search object, which InitSearch bound to this button.
	''' </summary>
	Private Sub cmdProvider_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProvider.ClickEvent
		
		mcProviderSearch.ButtonClick()
		
	End Sub
	
	''' <summary>
	''' Narrows the provider search to providers flagged for the selected preference: preference
	''' number n picks the ppt.provider_type_provider{n}_ind column. For example, a tag starting
	''' with 3 and a tab gives provider_type_provider3_ind = 'Y'. When enterprise preference 4021 is
	''' true, the filter also joins practice_mstr_files, matching the table list InitSearch chose
	''' from the same preference. A number outside 1 to 12 leaves the previous filter in place.
	''' </summary>
	Private Sub MMReloadSearch()
        With mcProviderSearch
            Select Case (mcMisc.StringParse(Me.cboPreference.ListItems.Item(Me.cboPreference.ListIndex).TagVariant, vbTab, 1, 1))
                Case "1"
                        If CBool(mcODBC.GetEnterprisePref(4021)) Then
                            .TransWhereBase = "where pmf.practice_id = '" & mcMisc.PracticeID & "' and ppt.practice_id = '" & mcMisc.PracticeID & "' and pmf.mstr_file_type = 'PR' and pmf.mstr_file_id = provider_mstr.provider_id and pmf.mstr_file_id = ppt.provider_id and ppt.provider_type_provider1_ind = 'Y' and (delete_ind IS NULL or delete_ind <> 'Y')"
                        Else
                            .TransWhereBase = "where ppt.provider_type_provider1_ind = 'Y' AND ppt.practice_id = '" & mcMisc.PracticeID & "' and provider_mstr.provider_id = ppt.provider_id and (delete_ind IS NULL or delete_ind <> 'Y')"
                        End If
                    Case "2"
                        If CBool(mcODBC.GetEnterprisePref(4021)) Then
                            .TransWhereBase = "where pmf.practice_id = '" & mcMisc.PracticeID & "' and ppt.practice_id = '" & mcMisc.PracticeID & "' and pmf.mstr_file_type = 'PR' and pmf.mstr_file_id = provider_mstr.provider_id and pmf.mstr_file_id = ppt.provider_id and ppt.provider_type_provider2_ind = 'Y' and (delete_ind IS NULL or delete_ind <> 'Y')"
                        Else
                            .TransWhereBase = "where ppt.provider_type_provider2_ind = 'Y' AND ppt.practice_id = '" & mcMisc.PracticeID & "' and provider_mstr.provider_id = ppt.provider_id and (delete_ind IS NULL or delete_ind <> 'Y')"
                        End If
                    Case "3"
                        If CBool(mcODBC.GetEnterprisePref(4021)) Then
                            .TransWhereBase = "where pmf.practice_id = '" & mcMisc.PracticeID & "' and ppt.practice_id = '" & mcMisc.PracticeID & "' and pmf.mstr_file_type = 'PR' and pmf.mstr_file_id = provider_mstr.provider_id and pmf.mstr_file_id = ppt.provider_id and ppt.provider_type_provider3_ind = 'Y' and (delete_ind IS NULL or delete_ind <> 'Y')"
                        Else
                            .TransWhereBase = "where ppt.provider_type_provider3_ind = 'Y' AND ppt.practice_id = '" & mcMisc.PracticeID & "' and provider_mstr.provider_id = ppt.provider_id and (delete_ind IS NULL or delete_ind <> 'Y')"
                        End If
                    Case "4"
                        If CBool(mcODBC.GetEnterprisePref(4021)) Then
                            .TransWhereBase = "where pmf.practice_id = '" & mcMisc.PracticeID & "' and ppt.practice_id = '" & mcMisc.PracticeID & "' and pmf.mstr_file_type = 'PR' and pmf.mstr_file_id = provider_mstr.provider_id and pmf.mstr_file_id = ppt.provider_id and ppt.provider_type_provider4_ind = 'Y' and (delete_ind IS NULL or delete_ind <> 'Y')"
                        Else
                            .TransWhereBase = "where ppt.provider_type_provider4_ind = 'Y' AND ppt.practice_id = '" & mcMisc.PracticeID & "' and provider_mstr.provider_id = ppt.provider_id and (delete_ind IS NULL or delete_ind <> 'Y')"
                        End If
                    Case "5"
                        If CBool(mcODBC.GetEnterprisePref(4021)) Then
                            .TransWhereBase = "where pmf.practice_id = '" & mcMisc.PracticeID & "' and ppt.practice_id = '" & mcMisc.PracticeID & "' and pmf.mstr_file_type = 'PR' and pmf.mstr_file_id = provider_mstr.provider_id and pmf.mstr_file_id = ppt.provider_id and ppt.provider_type_provider5_ind = 'Y' and (delete_ind IS NULL or delete_ind <> 'Y')"
                        Else
                            .TransWhereBase = "where ppt.provider_type_provider5_ind = 'Y' AND ppt.practice_id = '" & mcMisc.PracticeID & "' and provider_mstr.provider_id = ppt.provider_id and (delete_ind IS NULL or delete_ind <> 'Y')"
                        End If
                    Case "6"
                        If CBool(mcODBC.GetEnterprisePref(4021)) Then
                            .TransWhereBase = "where pmf.practice_id = '" & mcMisc.PracticeID & "' and ppt.practice_id = '" & mcMisc.PracticeID & "' and pmf.mstr_file_type = 'PR' and pmf.mstr_file_id = provider_mstr.provider_id and pmf.mstr_file_id = ppt.provider_id and ppt.provider_type_provider6_ind = 'Y' and (delete_ind IS NULL or delete_ind <> 'Y')"
                        Else
                            .TransWhereBase = "where ppt.provider_type_provider6_ind = 'Y' AND ppt.practice_id = '" & mcMisc.PracticeID & "' and provider_mstr.provider_id = ppt.provider_id and (delete_ind IS NULL or delete_ind <> 'Y')"
                        End If
                    Case "7"
                        If CBool(mcODBC.GetEnterprisePref(4021)) Then
                            .TransWhereBase = "where pmf.practice_id = '" & mcMisc.PracticeID & "' and ppt.practice_id = '" & mcMisc.PracticeID & "' and pmf.mstr_file_type = 'PR' and pmf.mstr_file_id = provider_mstr.provider_id and pmf.mstr_file_id = ppt.provider_id and ppt.provider_type_provider7_ind = 'Y' and (delete_ind IS NULL or delete_ind <> 'Y')"
                        Else
                            .TransWhereBase = "where ppt.provider_type_provider7_ind = 'Y' AND ppt.practice_id = '" & mcMisc.PracticeID & "' and provider_mstr.provider_id = ppt.provider_id and (delete_ind IS NULL or delete_ind <> 'Y')"
                        End If
                    Case "8"
                        If CBool(mcODBC.GetEnterprisePref(4021)) Then
                            .TransWhereBase = "where pmf.practice_id = '" & mcMisc.PracticeID & "' and ppt.practice_id = '" & mcMisc.PracticeID & "' and pmf.mstr_file_type = 'PR' and pmf.mstr_file_id = provider_mstr.provider_id and pmf.mstr_file_id = ppt.provider_id and ppt.provider_type_provider8_ind = 'Y' and (delete_ind IS NULL or delete_ind <> 'Y')"
                        Else
                            .TransWhereBase = "where ppt.provider_type_provider8_ind = 'Y' AND ppt.practice_id = '" & mcMisc.PracticeID & "' and provider_mstr.provider_id = ppt.provider_id and (delete_ind IS NULL or delete_ind <> 'Y')"
                        End If
                    Case "9"
                        If CBool(mcODBC.GetEnterprisePref(4021)) Then
                            .TransWhereBase = "where pmf.practice_id = '" & mcMisc.PracticeID & "' and ppt.practice_id = '" & mcMisc.PracticeID & "' and pmf.mstr_file_type = 'PR' and pmf.mstr_file_id = provider_mstr.provider_id and pmf.mstr_file_id = ppt.provider_id and ppt.provider_type_provider9_ind = 'Y' and (delete_ind IS NULL or delete_ind <> 'Y')"
                        Else
                            .TransWhereBase = "where ppt.provider_type_provider9_ind = 'Y' AND ppt.practice_id = '" & mcMisc.PracticeID & "' and provider_mstr.provider_id = ppt.provider_id and (delete_ind IS NULL or delete_ind <> 'Y')"
                        End If
                    Case "10"
                        If CBool(mcODBC.GetEnterprisePref(4021)) Then
                            .TransWhereBase = "where pmf.practice_id = '" & mcMisc.PracticeID & "' and ppt.practice_id = '" & mcMisc.PracticeID & "' and pmf.mstr_file_type = 'PR' and pmf.mstr_file_id = provider_mstr.provider_id and pmf.mstr_file_id = ppt.provider_id and ppt.provider_type_provider10_ind = 'Y' and (delete_ind IS NULL or delete_ind <> 'Y')"
                        Else
                            .TransWhereBase = "where ppt.provider_type_provider10_ind = 'Y' AND ppt.practice_id = '" & mcMisc.PracticeID & "' and provider_mstr.provider_id = ppt.provider_id and (delete_ind IS NULL or delete_ind <> 'Y')"
                        End If
                    Case "11"
                        If CBool(mcODBC.GetEnterprisePref(4021)) Then
                            .TransWhereBase = "where pmf.practice_id = '" & mcMisc.PracticeID & "' and ppt.practice_id = '" & mcMisc.PracticeID & "' and pmf.mstr_file_type = 'PR' and pmf.mstr_file_id = provider_mstr.provider_id and pmf.mstr_file_id = ppt.provider_id and ppt.provider_type_provider11_ind = 'Y' and (delete_ind IS NULL or delete_ind <> 'Y')"
                        Else
                            .TransWhereBase = "where ppt.provider_type_provider11_ind = 'Y' AND ppt.practice_id = '" & mcMisc.PracticeID & "' and provider_mstr.provider_id = ppt.provider_id and (delete_ind IS NULL or delete_ind <> 'Y')"
                        End If
                    Case "12"
                        If CBool(mcODBC.GetEnterprisePref(4021)) Then
                            .TransWhereBase = "where pmf.practice_id = '" & mcMisc.PracticeID & "' and ppt.practice_id = '" & mcMisc.PracticeID & "' and pmf.mstr_file_type = 'PR' and pmf.mstr_file_id = provider_mstr.provider_id and pmf.mstr_file_id = ppt.provider_id and ppt.provider_type_provider12_ind = 'Y' and (delete_ind IS NULL or delete_ind <> 'Y')"
                        Else
                            .TransWhereBase = "where ppt.provider_type_provider12_ind = 'Y' AND ppt.practice_id = '" & mcMisc.PracticeID & "' and provider_mstr.provider_id = ppt.provider_id and (delete_ind IS NULL or delete_ind <> 'Y')"
                        End If
            End Select
        End With
    End Sub

	''' <summary>
	''' Binds the search object to the provider text box, button, list and timer, with Cancel as the
	''' form's cancel button, then sets the base query. The table list and base filter depend on
	''' enterprise preference 4021. MMReloadSearch later replaces only the filter, so both must
	''' agree on whether practice_mstr_files is joined. This must run before MMReloadSearch.
	''' </summary>
	Private Sub InitSearch()
		With mcProviderSearch
			
			.TextBox = txtProvider
			'UPGRADE_WARNING: Couldn't resolve default property of object mcProviderSearch.Button. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Button = cmdProvider
			.ListBox = lstSearch
            .MMMisc = mcMisc
            .MMODBC = mcODBC
            .ListBox.MMMisc = mcMisc
            .ListBox.MMODBC = mcODBC
			'UPGRADE_WARNING: Couldn't resolve default property of object mcProviderSearch.Timer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.Timer = tmrSearch
			'UPGRADE_WARNING: Couldn't resolve default property of object mcProviderSearch.FormCancel. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.FormCancel = cmdCancel
			.SetDefault()
			.SelectFromList = False
            .ListItems = 8
			.SearchMode = mcProviderSearch.mmSearchModeBegin
			
			If CBool(mcODBC.GetEnterprisePref(4021)) Then
				.TransTables = "provider_mstr, practice_mstr_files pmf, provider_practice_types ppt"
				.TransWhereBase = "where pmf.practice_id = '" & mcMisc.PracticeID & "' and ppt.practice_id = '" & mcMisc.PracticeID & "' and pmf.mstr_file_type = 'PR' and pmf.mstr_file_id = provider_mstr.provider_id and pmf.mstr_file_id = ppt.provider_id and ppt.practice_id = '" & mcMisc.PracticeID & "' and (delete_ind IS NULL or delete_ind <> 'Y')"
			Else
				.TransTables = "provider_mstr, provider_practice_types ppt"
				.TransWhereBase = "where (delete_ind IS NULL or delete_ind <> 'Y') and provider_mstr.provider_id = ppt.provider_id and ppt.practice_id = '" & mcMisc.PracticeID & "'"
			End If
			' Column 0 of each result row is provider_mstr.provider_id; txtProvider_Leave reads it
			' back from list column 0 as the chosen provider ID.
			.TransColumns = "provider_mstr.provider_id,description,address_line_1,address_line_2,city,state,zip,country_id"
			.TransFormat(3) = 63
			' At most 30 rows are fetched per search.
			.TransMaxRecords = 30
			
			.SearchColumn = 1
			.Columns = 3
			' Width 0 hides the ID column, so only the description and one more column show.
			.ColumnWidth(0) = 0
			.ColumnWidth(1) = 100
			.ColumnWidth(2) = 7
			.Go()
		End With
	End Sub
	
    ''' <summary>
    ''' Shows the who/when audit data for the current row, selected by practice and alias. The
    ''' button is made visible only in edit mode, where an alias exists.
    ''' </summary>
    Private Sub cmdWhoWhen_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWhoWhen.ClickEvent
        Dim tTrans As New MITAREXTransType
        Dim cWhoWhen As New Components.WhoWhen.MITAREXWhoWhen(mcMisc, mcODBC)
        With tTrans
            .Init()
            .Table = "patient_provider"
            .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and pat_provider_id = '" & msAlias & "'"
        End With
        'Show it
        With cWhoWhen
            .TransObject = tTrans
            .TimeZoneEnabled = True
            .Go()
        End With
        cWhoWhen = Nothing
        tTrans = Nothing
    End Sub
	
	''' <summary>
	''' Load order matters. The search must be bound before SQL LOAD fills the reason and preference
	''' lists, and SELECT must set the preference before MMReloadSearch reads its tag. mbLoading
	''' silences the preference handlers meanwhile. mbDirty is reset at the end because the other
	''' change handlers still fire while values are set.
	''' </summary>
	Private Sub frmAMPatProv_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		'UPGRADE_WARNING: Couldn't resolve default property of object mcPlaybook.MMStatusMsg(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Call mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusLoading)
		mbLoading = True
		
        Call SetTabOrder()
		
		Call mcMisc.SetFormDefaults(Me)

        Call MITAREXImages.SetupCommandButton(cmdOK)
        Call MITAREXImages.SetupCommandButton(cmdCancel)
        Call MITAREXImages.SetupCommandButton(cmdWhoWhen, "WHOWHEN")
        Call MITAREXImages.SetupImage(imgImage, "PATPROVIDER")
        Call MITAREXImages.SetupCommandButton(cmdProvLookup, "FLASHLIGHT")

        ' The window icon is copied from the form's image. Icon.FromHandle does not own the GDI
        ' handle, so the icon is cloned into an owned copy and the handle is then freed with
        ' DestroyIcon.
        Dim hIcon As IntPtr = DirectCast(imgImage.Image, Drawing.Bitmap).GetHicon()
        Me.Icon = DirectCast(Drawing.Icon.FromHandle(hIcon).Clone(), Drawing.Icon)
        DestroyIcon(hIcon)

        Call InitSearch()
		Call SQL("LOAD")
		' Edit mode reads the row and rebuilds the search filter for its preference; new mode
		' leaves the fields empty and hides WhoWhen.
		If myMode = mmModeOpen Then
			Me.Text = "Modify Patient Provider"
			cmdWhoWhen.Visible = True
			Call SQL("SELECT")
			Call MMReloadSearch()
		ElseIf myMode = mmModeNew Then 
			Me.Text = "Add Patient Provider"
			cmdWhoWhen.Visible = False
		Else
			Call mcMisc.ShowMessageBox("This screen has received incorrect parameters!  Mode = " & myMode, vbExclamation)
		End If
		
		Call ValidateData(False)
		
		mbDirty = False
		mbForceUnload = False
		mbLoading = False
		
		' Default result if the dialog closes without a save.
		miStatus = 3006
		'UPGRADE_WARNING: Couldn't resolve default property of object mcPlaybook.MMStatusMsg(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Call mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady)
		
		Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
	
    ''' <summary>
    ''' Skipped entirely when mbForceUnload is set. With unsaved changes, the user chooses: Cancel
    ''' keeps the form open, and No closes and discards the changes. Yes runs the OK path and keeps
    ''' the form open if that left mbDirty True because validation, the overlap check or the write
    ''' failed. The Finally block copies the local Cancel back to the event arguments.
    ''' </summary>
    Private Sub frmAMPatProv_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        If mbForceUnload Then
            miStatus = 3006
            Exit Sub
        End If

        Try
            If mbDirty Then
                Select Case mcMisc.ShowMessageBox("Do you want to save your changes?", vbYesNoCancel Or vbQuestion)
                    Case vbCancel
                        Cancel = True
                    Case vbNo
                    Case Else
                        cmdOk_Click(cmdOK, New System.EventArgs())
                        If mbDirty = True Then Cancel = True
                End Select
            End If
        Catch ex As Exception
            Throw ex
        Finally
            eventArgs.Cancel = Cancel
        End Try
    End Sub
	
    ''' <summary>
    ''' Drops the search object and the form's key values once the form has closed.
    ''' </summary>
    Private Sub frmAMPatProv_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        mcProviderSearch = Nothing

        msAlias = Nothing
        mbDirty = Nothing
        msPersonID = Nothing
        msProvider = Nothing
    End Sub
	
	''' <summary>
	''' These list and timer handlers forward each event to the provider search object, which owns
	''' the list's behaviour once InitSearch has bound it.
	''' </summary>
	Private Sub lstSearch_CaretChange(ByVal Index As Integer) Handles lstSearch.CaretChange
		
		mcProviderSearch.ListBoxItemChange(Index, False)
		
	End Sub
	
	Private Sub lstSearch_ColumnSize() Handles lstSearch.ColumnSize
		
		mcProviderSearch.ListBoxColumnSize()
		
	End Sub
	
    Private Sub lstSearch_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstSearch.ItemClick

        mcProviderSearch.ListBoxItemClick(Index, ColNum, AreaType, Button, Shift)

    End Sub

    Private Sub lstSearch_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstSearch.MouseMove

        mcProviderSearch.ListBoxMouseMove(Button, Shift, x, y)

	End Sub
	
    Private Sub lstSearch_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstSearch.MouseUp
        mcProviderSearch.ListBoxMouseUp(Button, Shift, x, y)
	End Sub
	
    Private Sub tmrSearch_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrSearch.Tick

        mcProviderSearch.TimerEvent()

		
	End Sub

    ''' <summary>
    ''' Any edit to the dates marks the form dirty, including values set by SELECT during Load.
    ''' </summary>
    Private Sub txtEffDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEffDate.Change
        mbDirty = True
    End Sub

    Private Sub txtExpDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtExpDate.Change
        mbDirty = True
    End Sub
	
    Private Sub txtProvider_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProvider.Change
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Focus, key and leave events of the provider box go to the search object, so typing drives
    ''' the search list.
    ''' </summary>
    Private Sub txtProvider_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProvider.Enter

        mcProviderSearch.TextBoxGotFocus()

    End Sub
	
    Private Sub txtProvider_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtProvider.KeyDown
        ' The Shift flag is converted to a Short, so True arrives as -1.
        Dim Shift As Short = e.Shift
        mcProviderSearch.TextBoxKeyDown(e, Shift)
    End Sub

    Private Sub txtProvider_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtProvider.KeyPressEvent
        mcProviderSearch.TextBoxKeyPress(e)
    End Sub

    Private Sub txtProvider_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProvider.Leave

        mcProviderSearch.TextBoxLostFocus()

        ' With blank text, or no list row selected and text that no longer matches the kept
        ' provider, no provider ID is kept, so ValidateData later blanks the field and the save is
        ' refused.
        If Trim(txtProvider.Text) = vbNullString Then
            msProvider = Nothing
            Exit Sub
        End If
        ' With no list row chosen, the kept ID survives only if the text still equals that
        ' provider's description, as it does after the SELECT in Load, which fills the text from
        ' this same lookup. Editing the text to anything else drops it.
        If lstSearch.ListIndex = -1 Then
            If String.IsNullOrEmpty(msProvider) OrElse Trim(txtProvider.Text) <> Trim(mcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", msProvider, 0)) Then
                msProvider = Nothing
            End If
            Exit Sub
        End If

        'UPGRADE_WARNING: Couldn't resolve default property of object lstSearch.List().Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object msProvider. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        msProvider = lstSearch.List(lstSearch.ListIndex, 0).Text

    End Sub

	
	''' <summary>
	''' Runs one database activity chosen by Activity. INSERT and UPDATE write the form's fields,
	''' SELECT reads the row named by msAlias into the controls, and LOAD prepares the reason combo
	''' and the preference list. The control array is 1-based and its slots follow Trans.Columns in
	''' order, while Trans.Vars follow VarColumns. Any error sets mbSqlFailed, shows the message and
	''' skips the rest.
	''' </summary>
	Private Sub SQL(ByRef Activity As String)
		On Error GoTo SQL_Error
				
		Dim lResult As Short
        Dim Trans As New MITAREXTransType
        Dim lArrayVars(5) As Object
        Dim isoDate As New GalraNo.Data.ServerDateTime
		
		lResult = 0

        ' The timezone columns store the reference ID of the server time zone when time zones are
        ' enabled, and 0 otherwise.
        Dim timezoneId As Integer = 0
        If GalraNo.Data.TimeZoneDbHelper.TimeZonesEnabled() Then
            timezoneId = isoDate.ReferenceId
        End If
        isoDate = Nothing

        Select Case Activity
            Case "INSERT"
                ' Slots 1 to 4 match reason_exp_id, eff_date, exp_date and ud_pat_prov_nbr; the
                ' preference combo supplies the preference number.
                ReDim lArrayVars(4)

                With Trans
                    .Init()

                    .Trans = "insert"
                    .Table = "patient_provider"
                    .Columns = "reason_exp_id, eff_date, exp_date, ud_pat_prov_nbr"
                    .VarColumns = "practice_id, pat_provider_id, person_id, provider_id, create_timestamp_tz, modify_timestamp_tz"

                    lArrayVars(1) = Me.cboReason
                    lArrayVars(2) = Me.txtEffDate
                    lArrayVars(3) = Me.txtExpDate
                    lArrayVars(4) = Me.cboPreference

                    ' Vars 1 to 6 match the six VarColumns. A fresh GUID becomes pat_provider_id,
                    ' and the same timezone ID goes to both the create and modify columns.
                    .Vars(1) = mcMisc.PracticeID
                    .Vars(2) = mcODBC.CreateGUID()
                    .Vars(3) = msPersonID
                    .Vars(4) = msProvider
                    .Vars(5) = CStr(timezoneId)
                    .Vars(6) = CStr(timezoneId)
                    .Signature = -2
                    ' FormatCol indices follow Columns, so the reason is written as text and both
                    ' dates as dates.
                    .FormatCol(1) = TransTypeFormat.mmFormatText
                    .FormatCol(2) = TransTypeFormat.mmFormatDate
                    .FormatCol(3) = TransTypeFormat.mmFormatDate
                End With

                lResult = mcMisc.Process(mcODBC.DBTransSingle(lArrayVars, Trans, Nothing))
            Case "UPDATE"

                ReDim lArrayVars(4)

                With Trans
                    .Init()
                    .Trans = "UPDATE"
                    .Table = "patient_provider"
                    .Columns = "reason_exp_id, eff_date, exp_date, ud_pat_prov_nbr"
                    ' Only provider_id and modify_timestamp_tz come from variables; practice,
                    ' person and row ID stay as they were inserted.
                    .VarColumns = "provider_id, modify_timestamp_tz"
                    .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and pat_provider_id = '" & msAlias & "'"
                    .Vars(1) = msProvider
                    .Vars(2) = CStr(timezoneId)
                    lArrayVars(1) = Me.cboReason
                    lArrayVars(2) = Me.txtEffDate
                    lArrayVars(3) = Me.txtExpDate
                    lArrayVars(4) = Me.cboPreference
                    .FormatCol(1) = TransTypeFormat.mmFormatText
                    .FormatCol(2) = TransTypeFormat.mmFormatDate
                    .FormatCol(3) = TransTypeFormat.mmFormatDate
                    .Signature = -1
                End With

                lResult = mcMisc.Process(mcODBC.DBTransSingle(lArrayVars, Trans, Nothing))
            Case "SELECT"

                ' Five columns fill five controls in order. The two VarColumns come back in
                ' Trans.Vars as the provider ID and the preference number.
                ReDim lArrayVars(5)

                With Trans
                    .Init()
                    .Trans = "SELECT"
                    .Table = "patient_provider ncp, provider_mstr pm"
                    .Columns = "ud_pat_prov_nbr, pm.description, eff_date, exp_date, reason_exp_id "
                    .VarColumns = "ncp.provider_id, ud_pat_prov_nbr"
                    .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and pat_provider_id = '" & msAlias & "' and ncp.provider_id = pm.provider_id"
                    lArrayVars(1) = Me.cboPreference
                    lArrayVars(2) = Me.txtProvider
                    lArrayVars(3) = Me.txtEffDate
                    lArrayVars(4) = Me.txtExpDate
                    lArrayVars(5) = Me.cboReason
                    ' FormatCol(3) and (4) are the two date columns in this column list.
                    .FormatCol(3) = TransTypeFormat.mmFormatDate
                    .FormatCol(4) = TransTypeFormat.mmFormatDate
                End With

                lResult = mcMisc.Process(mcODBC.DBTransSingle(lArrayVars, Trans, Nothing))
                'UPGRADE_WARNING: Couldn't resolve default property of object msProvider. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                msProvider = Trans.Vars(1)
                'UPGRADE_WARNING: Couldn't resolve default property of object msProvider. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Me.txtProvider.Text = Trim(mcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", msProvider, 0))

                ' The added item's tag is the stored number, so MMReloadSearch and the overlap
                ' query still parse the right preference. The combo is then locked and greyed with
                ' the shared disabled colour.
                If Me.cboPreference.ListIndex = -1 Then
                    'Previously selected Provider Preference has been removed, so display the ID in the list
                    Me.cboPreference.ListItems.Add(-1, vbNullString, "Provider " & Trans.Vars(2), vbNullString, Nothing, 0, False, True, Trans.Vars(2), Nothing)
                    Call mcMisc.ComboFindString(cboPreference, Trans.Vars(2), Nothing)
                    Me.cboPreference.Enabled = False
                    Me.cboPreference.BackColor = System.Drawing.Color.FromName(mcMisc.mmDisabledBackground)
                End If

            ' Applies column length limits and the ml_prov_exp_reason code list to the reason
            ' combo, then rebuilds the preference list.
            Case "LOAD"
                ReDim lArrayVars(1)

                With Trans
                    .Init()
                    .Table = "patient_provider"
                    .Columns = ""
                    lArrayVars(1) = Me.cboReason
                    .CodeListFile(1) = "ml_prov_exp_reason"
                End With
                lResult = mcMisc.Process(mcODBC.DBSetMaxLengths(lArrayVars, Trans, Nothing))
                Call MMLoadPreferences()
        End Select

        ' Reached only on success; the error path jumps past it to SQL_CleanExit.
        Trans = Nothing
        Erase lArrayVars
		Exit Sub
' The calls from Load ignore mbSqlFailed; cmdOk_Click checks it to keep the form open.
SQL_Error: 
		mbSqlFailed = True
		Call mcMisc.MMErrorMsg(Err, TypeName(Me), "SQL")
		Resume SQL_CleanExit
SQL_CleanExit: 
	End Sub
	
    ''' <summary>
    ''' Reads the twelve ud_pat_prov label columns of the practice's practice_ud row and adds one
    ''' preference item per non-blank label, tagged with its column number. Blank labels are
    ''' skipped, so list positions and preference numbers can differ. For example, with only labels
    ''' 1 and 3 set, the items sit at positions 0 and 1 but carry tags 1 and 3. With no practice_ud
    ''' row, the list stays empty.
    ''' </summary>
    Private Sub MMLoadPreferences()
        Dim lArrayHold(,) As String
        Dim Trans As New MITAREXTransType
        Dim i As Short
        Dim lMaxCols As Short
        Dim lMaxRows As Integer
        Dim retCode As Short
        Dim lRow As Short
        Dim PrefDescription As String

        lArrayHold = Nothing

        With Trans
            .Init()
            .Trans = "SELECT"
            .Table = "practice_ud"
            .Columns = "ud_pat_prov1, ud_pat_prov2, ud_pat_prov3, ud_pat_prov4, ud_pat_prov5, ud_pat_prov6, ud_pat_prov7, ud_pat_prov8, ud_pat_prov9, ud_pat_prov10, ud_pat_prov11, ud_pat_prov12"
            .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "'"
        End With
        retCode = mcMisc.Process(mcODBC.DBLoadArray(Trans, lArrayHold, lMaxCols, lMaxRows, Nothing))

        Me.cboPreference.Clear()
        If lMaxRows > 0 Then
            lRow = 0
            For i = 1 To lMaxCols
                ' lArrayHold is indexed column first and 1-based, and only the first row is read.
                If Len(Trim(lArrayHold(i, 1))) > 0 Then
                    PrefDescription = Trim(lArrayHold(i, 1))
                    Me.cboPreference.ListItems.Add(-1, vbNullString, Trim(lArrayHold(i, 1)), vbNullString, Nothing, 0, False, True, i, Nothing)
                End If
            Next i
        End If

        Trans = Nothing
    End Sub


    ''' <summary>
    ''' Opens the shared provider lookup dialog. A result is taken only when it returns both an ID
    ''' and a name, which then replace the provider text and msProvider together.
    ''' </summary>
    Private Sub cmdProvLookup_Click(sender As Object, e As EventArgs) Handles cmdProvLookup.Click
        Dim lookupForm As New GalraNo.[Shared].ProviderLookup.ProviderLookupForm(mcMisc, mcODBC, mcPlaybook)
        lookupForm.Go(False)
        If lookupForm.ProviderID <> vbNullString And lookupForm.ProviderName <> vbNullString Then

            Me.txtProvider.Text = lookupForm.ProviderName
            msProvider = lookupForm.ProviderID
        End If

    End Sub
End Class
