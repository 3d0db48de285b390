' Lets a user choose and order the practice locations they prefer, either for the signed-in user
' or, in default-preference mode, for a shared profile keyed by msKeyID under user_id -97. The
' caller sets DefaultUserPrefMode and KeyID and then calls Go; Load fills the list through
' SQL(mmGetData), showing checked preferred locations in seq_nbr order first and the remaining
' unchecked locations after them. Promote, demote, check clicks and the limit check boxes set
' mbDirty and mbLocationsDirty. cmdOK_Click reads those flags to choose which SQL operations to
' run before it clears the caches and closes. Every SQL branch reuses mcTrans and moTrans, so only
' one operation can be in flight at a time.
#Region " IMPORTS "

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Utilities
Imports Microsoft.VisualBasic.Compatibility

#End Region

Friend Class frmUserLocationPrefs
	Inherits NGEPMBaseForm

#Region " CONSTANTS "

	''' <summary>
	''' Operation codes that pick a branch in SQL. cmdOK_Click passes the literals 2, 3 and 5, which
	''' must stay equal to these values.
	''' </summary>
	Private Const mmGetData As Short = 1
	Private Const mmUpdateData As Short = 2
	Private Const mmInsertData As Short = 3
	Private Const mmLoadDefaults As Short = 4
	Private Const mmSavePreferredLocations As Short = 5
	''' <summary>
	''' Written and queried as user_id in place of gcMisc.User whenever the form edits a default
	''' preference profile.
	''' </summary>
	Private Const mmDefaultUserPrefID As Short = -97

#End Region

#Region " DECLARATIONS "

	''' <summary>
	''' Shared transaction descriptor that each SQL branch resets with Init before filling. moTrans
	''' slots 1 to 4 hold the controls that DBTransSingle binds, in the order given in Columns.
	''' </summary>
	Private mcTrans As New MITAREXTransType
	Private moTrans(74) As Object
	Private msSaveTSUser As String
	Private msSaveTSUserAccess As String

	''' <summary>
	''' Replaced by the designer's lstLocations in MMSetupListBoxes, so all list access goes through
	''' that control.
	''' </summary>
	Private mclstLocations As MITAREXListBox = New MITAREXListBox
	Private mlNumRows As Integer
	Private miNumCols As Short
	''' <summary>
	''' Set by mmGetData only in default mode: True when no default_user_prefs row exists yet for
	''' msKeyID. It chooses between insert and update on OK.
	''' </summary>
	Private mbNewRecord As Boolean
	''' <summary>
	''' mbDirty tracks any change and drives the save prompt. mbLocationsDirty limits the location
	''' rewrite to cases where the list or limit boxes changed.
	''' </summary>
	Private mbDirty As Boolean
	Private mbDefaultUserPrefMode As Boolean
	Private msKeyID As String
	Private mabTabLoaded() As Boolean
	Private mabTabDirty() As Boolean

	Private Const mmTabLocations As Short = 0


	''' <summary>
	''' When True, FormClosing closes without prompting to save.
	''' </summary>
	Private mbForceUnload As Boolean
	Private mbLocationsDirty As Boolean
	''' <summary>
	''' Result of MMShowLocation. When False, mmGetData leaves the location list empty.
	''' </summary>
	Private mbShowLocation As Boolean

#End Region

#Region " PROPERTIES "

	Public Property Dirty() As Boolean
		Get
			Dirty = mbDirty
		End Get
		Set(ByVal Value As Boolean)
			mbDirty = Value
		End Set
	End Property

#End Region

#Region " SUBROUTINES "

	''' <summary>
	''' Binds the wrapper to lstLocations with three columns: column 0 has width 0 and holds
	''' location_id, column 1 carries the check box and column 2 the name. This layout is why rows
	''' are added as "id&lt;tab&gt;&lt;tab&gt;name".
	''' </summary>
	Private Sub MMSetupListBoxes()
		mclstLocations = lstLocations
		With mclstLocations
			.MMMisc = gcMisc
			.MMODBC = gcOdbc
			.Clear()
			.Columns = 3
			.ColumnWidth(0) = 0
			.ColumnWidth(1) = CShort(gcMisc.mmListBoxPictureWidth)
			.ColumnWidth(2) = 167
			.ColHeaderAppearance = ListBoxHeaderAppearance.Plain
			.UseCheckBox(1)
			.RecalcHorizontalExtent()
			.AutoRespond = False
		End With
	End Sub

	''' <summary>
	''' Must be set before Go, because Load reads it to pick the key, the visible controls, the form
	''' layout and the queries.
	''' </summary>
	Public WriteOnly Property DefaultUserPrefMode() As Boolean
		Set(ByVal Value As Boolean)
			mbDefaultUserPrefMode = Value
		End Set
	End Property

	''' <summary>
	''' May be left empty, in which case Load supplies a key.
	''' </summary>
	Public WriteOnly Property KeyID() As String
		Set(ByVal Value As String)
			msKeyID = Value
		End Set
	End Property

	''' <summary>
	''' Load runs inside ShowDialog, so both write-only properties must already be set.
	''' </summary>
	Public Sub Go()
		Me.ShowDialog()
	End Sub

	Private Sub SetTabOrder()
		SetToTopTabIndex(cmdCancel)
		SetToTopTabIndex(cmdOK)
		SetToTopTabIndex(lstLocations)
	End Sub

	''' <summary>
	''' Doubles single quotes so values can sit inside the quoted literals of the SQL built here;
	''' for example O'Neil becomes O''Neil.
	''' </summary>
	Private Function SqlQuote(ByVal sValue As String) As String
		SqlQuote = Replace(sValue, "'", "''")
	End Function

	''' <summary>
	''' Runs one database operation chosen by iType. Callers wrap the argument in parentheses, so
	''' the ByRef parameter receives a copy. Any error jumps to ErrorHandler, which reports it and
	''' leaves through CleanUp, so the rest of that branch is skipped.
	''' </summary>
	Private Sub SQL(ByRef iType As Short)
		Dim bNoData As Boolean
		Dim iFound As Short
		Dim iResultCount As Short
		Dim lRowsAffected As Integer
		Dim lResultRows As Integer
		Dim atTransTS() As MITAREXTransTSType
		Dim saColumns(,) As String
		Dim saResults(,) As String = Nothing
		Dim saResultColumns(,) As String = Nothing
		Dim iSeq As Short
		Dim datResults As Short
		Dim lCount As Integer
		Dim iLoc As Short
		Dim lRowCount As Integer
		Dim vBind(2) As Object
		Dim lTrans As MITAREXTransType
		Dim sSql As String = String.Empty
		Dim sFrom As String = String.Empty
		Dim sWhere As String = String.Empty

		On Error GoTo ErrorHandler

		Select Case iType

			Case mmGetData
				'get the preferred locations, if not a user preference, get all the locations to check
				If mbShowLocation Then
					' In default mode, loads the four limit indicators into the check boxes held
					' in moTrans(1..4). Setting the boxes raises CheckedChanged, which is why Load
					' clears the dirty flags afterwards.
					If mbDefaultUserPrefMode Then
						With mcTrans
							.Init()
							.Trans = "select"
							.Table = "user_location_settings uls "
							.Columns = "limit_EPM_loc_lists_ind, limit_EHR_loc_lists_ind, limit_EPM_reports_ind, limit_EHR_reports_ind "
							.Where = "where uls.practice_id = '" & SqlQuote(gcMisc.PracticeID) & "' and uls.user_id = " & mmDefaultUserPrefID & "and user_pref_id = '" & SqlQuote(msKeyID) & "'"
						End With
						moTrans(1) = chkLimitEPMLocations
						moTrans(2) = chkLimitEHRLocations
						moTrans(3) = chkLimitEPMReports
						moTrans(4) = chkLimitEHRReports
						datResults = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))

					End If

					'get the preferred locations
					With mcTrans
						.Init()
						.Trans = "select"
						.Table = "location_mstr lm, user_location_preferences ulp, practice_location_xref pl "
						.Columns = "ulp.location_id, location_name"
						' Preferred rows for this user, or for -97 in default mode, and this key.
						' Rows marked deleted in either table are skipped, and the rows come back
						' ordered by seq_nbr.
						.Where = "where pl.practice_id = '" & SqlQuote(gcMisc.PracticeID) & "' and pl.location_id = lm.location_id and (lm.delete_ind is NULL or lm.delete_ind <> 'Y') and " & "(ulp.delete_ind is NULL or ulp.delete_ind <> 'Y') and ulp.user_id = " & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & " and ulp.practice_id = pl.practice_id and ulp.location_id = lm.location_id and user_pref_id = '" & SqlQuote(msKeyID) & "'"
						.OrderBy = "order by seq_nbr"
					End With
					' Results are indexed (column, row) from 1: column 1 is location_id, column 2
					' is the name, and lRowsAffected is the row count.
					datResults = gcOdbc.DBLoadArray(mcTrans, saResultColumns, iResultCount, lRowsAffected, Nothing)
					With mclstLocations
						.Clear()
						' List positions are 0-based, so preferred row n becomes item n-1 and is
						' checked.
						For lRowCount = 1 To lRowsAffected
							.AddItem(saResultColumns(1, lRowCount) & vbTab & vbTab & saResultColumns(2, lRowCount), lRowCount)
							.Checked(lRowCount - 1) = True
						Next lRowCount
					End With

					'get the rest of the locations
					With mcTrans
						.Init()
						.Trans = "select"
						.Table = "location_mstr lm, practice_location_xref pl "
						.Columns = "lm.location_id, location_name"
						.Where = "where pl.practice_id = '" & SqlQuote(gcMisc.PracticeID) & "' and  pl.location_id = lm.location_id and (lm.delete_ind is NULL or lm.delete_ind <> 'Y')"
						' A non-default user under LimitEPMPrefLocations only sees locations that
						' already have a preference row for this key. That join ignores
						' ulp.delete_ind, so rows unchecked earlier (delete_ind 'Y') come back
						' unchecked.
						If Not mbDefaultUserPrefMode And gcSecurity.LimitEPMPrefLocations Then
							.Table &= ", user_location_preferences ulp "
							.Where &= " and ulp.user_id = " & gcMisc.User & " and ulp.practice_id = pl.practice_id and ulp.location_id = lm.location_id and user_pref_id = '" & SqlQuote(msKeyID) & "'"
						End If
						.OrderBy = "order by location_name"
					End With

					datResults = gcOdbc.DBLoadArray(mcTrans, saResults, iFound, lResultRows, Nothing)
					'search the all through the preferences
					With mclstLocations
						' With no preferred rows, every active location is appended unchecked in
						' name order.
						If lRowsAffected = 0 Then
							For lRowCount = 1 To lResultRows
								.AddItem(saResults(1, lRowCount) & vbTab & vbTab & saResults(2, lRowCount), lRowCount)
							Next lRowCount
						Else
							' Otherwise each location is skipped if its id is already among the
							' preferred rows; bNoData means "found" here. Example: preferred {L2}
							' and all {L1,L2,L3} give the list L2 (checked), L1, L3.
							For lRowCount = 1 To lResultRows
								For lCount = 1 To lRowsAffected
									bNoData = False
									If saResults(1, lRowCount) = saResultColumns(1, lCount) Then
										bNoData = True
										Exit For
									End If
								Next lCount
								If Not bNoData Then
									.AddItem(saResults(1, lRowCount) & vbTab & vbTab & saResults(2, lRowCount), -333)
								End If
							Next lRowCount
						End If
					End With
				End If

				' In default mode, loads the profile description into txtUserPrefName. Whether a
				' row exists decides mbNewRecord.
				If mbDefaultUserPrefMode Then
					With mcTrans
						.Init()
						.Trans = "select"
						.Table = "default_user_prefs"
						.Columns = "description"
						.Where = "where user_pref_id = '" & SqlQuote(msKeyID) & "'"
					End With

					datResults = gcOdbc.DBLoadArray(mcTrans, saResults, iFound, lResultRows, Nothing)
					If lResultRows > 0 Then
						txtUserPrefName.Text = Trim(saResults(1, 1))
						mbNewRecord = False
					Else
						mbNewRecord = True
					End If
				End If

			' Only default mode writes anything here: the description, bound from txtUserPrefName.
			Case mmUpdateData
				If mbDefaultUserPrefMode Then
					With mcTrans
						.Init()
						.Trans = "update"
						.Table = "default_user_prefs"
						.Columns = "description"
						.Where = "where user_pref_id = '" & SqlQuote(msKeyID) & "'"
					End With
					moTrans(1) = txtUserPrefName
					datResults = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))

				End If

			Case mmLoadDefaults

			' Builds one batch: slot 1 holds the clearing statement, and slots 2 onward hold one
			' statement per checked item in list order. seq_nbr is iSeq-1, so the first checked
			' item gets 1, which matches the order by seq_nbr used on load.
			Case mmSavePreferredLocations
				ReDim atTransTS(1)
				ReDim atTransTS(mclstLocations.ListCount + 1)
				For lRowCount = 1 To mclstLocations.ListCount + 1
					atTransTS(lRowCount) = New MITAREXTransTSType
				Next lRowCount

				' The limited path never inserts. It marks every row of this user in the practice
				' as deleted, then revives each checked location with its new sequence, so only
				' locations already present can be kept.
				If Not mbDefaultUserPrefMode And gcSecurity.LimitEPMPrefLocations Then
					' Delete all existing Locations
					' update to set the delete_ind = 'Y'
					sSql = "Update user_location_preferences set delete_ind = 'Y' where practice_id = '" & SqlQuote(gcMisc.PracticeID) & "' AND user_id = " & gcMisc.User
					atTransTS(1).Sql = sSql
					atTransTS(1).Signature = SignatureFormat.AddNoneCommit

					iSeq = 1
					For lRowCount = 0 To mclstLocations.ListCount - 1
						If mclstLocations.Checked(lRowCount) Then
							iSeq = iSeq + 1
							iLoc = CShort(lRowCount)
							' location_id comes from the hidden column 0 of the checked row.
							sSql = "Update user_location_preferences set delete_ind = 'N', seq_nbr = " & Str(iSeq - 1) & " where practice_id = '" & SqlQuote(gcMisc.PracticeID) & "' AND user_id = " & gcMisc.User & " AND location_id = '" & SqlQuote(mclstLocations.TextMatrix(CInt(iLoc), 0, Nothing)) & "'"
							atTransTS(iSeq).Sql = sSql
							atTransTS(iSeq).Signature = SignatureFormat.AddNoneCommit
						End If
					Next lRowCount
				Else
					' Delete all existing Locations
					sSql = "DELETE FROM user_location_preferences "
					' Otherwise hard-deletes the rows for this user (or -97) and key, then inserts
					' the checked ones. The delete sits in slot 1 so it runs before the inserts
					' and re-saving does not duplicate rows.
					sSql = sSql & "where practice_id = '" & SqlQuote(gcMisc.PracticeID) & "' AND "
					sSql = sSql & "user_id = " & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & " and user_pref_id = '" & SqlQuote(msKeyID) & "'"
					atTransTS(1).Sql = sSql
					' Insert all checked locations
					iSeq = 1
					For lRowCount = 0 To mclstLocations.ListCount - 1
						If mclstLocations.Checked(lRowCount) Then
							iSeq = iSeq + 1
							iLoc = CShort(lRowCount)
							sSql = "INSERT user_location_preferences "
							sSql += "(practice_id, user_id, location_id, seq_nbr, user_pref_id) "
							sSql = sSql & "VALUES ('" & SqlQuote(gcMisc.PracticeID) & " ', " & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & ",'" & SqlQuote(mclstLocations.TextMatrix(CInt(iLoc), 0, Nothing)) & "'," & Str(iSeq - 1) & ",'" & SqlQuote(msKeyID) & "')"
							atTransTS(iSeq).Sql = sSql
							atTransTS(iSeq).Signature = SignatureFormat.AddNoneCommit
						End If
					Next lRowCount
				End If

				datResults = gcOdbc.DBExecManyTS(atTransTS, False, False)

				' In default mode, the limit indicators are written after the location rows.
				If mbDefaultUserPrefMode Then
					With mcTrans
						.Init()
						.Trans = "update"
						.Table = "user_location_settings "
						.Columns = "limit_EPM_loc_lists_ind, limit_EHR_loc_lists_ind, limit_EPM_reports_ind, limit_EHR_reports_ind "
						.Where = "where practice_id = '" & SqlQuote(gcMisc.PracticeID) & "' and user_id = " & mmDefaultUserPrefID & "and user_pref_id = '" & SqlQuote(msKeyID) & "'"
						.Signature = SignatureFormat.AddNoneCommit
					End With
					moTrans(1) = chkLimitEPMLocations
					moTrans(2) = chkLimitEHRLocations
					moTrans(3) = chkLimitEPMReports
					moTrans(4) = chkLimitEHRReports
					datResults = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
				End If

			' Creates a new profile: a default_user_prefs row whose description comes from the
			' text box, then its user_location_settings row holding the four indicators.
			Case mmInsertData
				If mbDefaultUserPrefMode Then
					With mcTrans
						.Init()
						.Trans = "insert"
						.Table = "default_user_prefs"
						.VarColumns = "practice_id, user_pref_id, delete_ind, pref_type"
						.Columns = "description"
						.Vars(1) = gcMisc.PracticeID
						.Vars(2) = msKeyID
						.Vars(3) = "N"
						.Vars(4) = "2"
						.VarFormat(4) = TransTypeFormat.ITypeNoFormat
						.Signature = SignatureFormat.AddNoneCommit

					End With
					moTrans(1) = txtUserPrefName

					datResults = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))

					With mcTrans
						.Init()
						.Trans = "insert"
						.Table = "user_location_settings "
						.Columns = "limit_EPM_loc_lists_ind, limit_EHR_loc_lists_ind, limit_EPM_reports_ind, limit_EHR_reports_ind "
						.VarColumns = "practice_id, user_pref_id, user_id"
						.Vars(1) = gcMisc.PracticeID
						.Vars(2) = msKeyID
						.Vars(3) = CStr(mmDefaultUserPrefID)
						.VarFormat(3) = TransTypeFormat.ITypeNoFormat
						.Signature = SignatureFormat.AddNoneCommit
					End With
					moTrans(1) = chkLimitEPMLocations
					moTrans(2) = chkLimitEHRLocations
					moTrans(3) = chkLimitEPMReports
					moTrans(4) = chkLimitEHRReports
					datResults = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
				End If

		End Select

' Reached both on normal completion and from ErrorHandler.
CleanUp:
		lTrans = Nothing
		Array.Clear(vBind, 0, vBind.Length)
		Exit Sub

ErrorHandler:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "SQL")
		GoTo CleanUp

	End Sub

#End Region

#Region " FORM EVENTS "
	''' <summary>
	''' Close raises FormClosing, which asks to save if mbDirty is set.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancel.Click

		Me.Close()

	End Sub

	''' <summary>
	''' cmdDemote is a control array: index 0 moves the selection one place down and index 1 moves
	''' it to the end, then the moved item is reselected. A ListIndex of -1 means nothing is
	''' selected and nothing happens.
	''' </summary>
	Private Sub cmdDemote_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdDemote.ClickEvent

		Dim iBtnIndex As Short = cmdDemote.GetIndex(eventSender)
		Dim iIndex As Short

		With mclstLocations

			iIndex = CShort(.ListIndex)
			If iIndex < 0 Then Exit Sub
			If iIndex = .ListCount - 1 Then
				gcMisc.ShowMessageBox("The selected item cannot be demoted further.", MsgBoxStyle.Exclamation, "")
				Exit Sub
			End If

			Select Case iBtnIndex

				Case 0
					.MoveItem(iIndex + 1, iIndex, False)
					.ListIndex = iIndex + 1
					.Selected(iIndex + 1) = True
				Case 1
					.MoveItem(iIndex, .ListCount - 1, False)
					.MoveItem(.ListCount - 1, .ListCount - 1, False)
					.ListIndex = .ListCount - 1
					.Selected(.ListCount - 1) = True
			End Select
			mbLocationsDirty = True
			mbDirty = True
		End With

	End Sub

	''' <summary>
	''' In normal mode with nothing changed, this only closes. Default mode always saves because the
	''' profile row itself may be new. mbDirty is cleared before Close so FormClosing does not
	''' prompt a second time.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOK.Click

		Dim bFlag As Boolean
		Dim iType As Short

		If mbDirty = False And mbLocationsDirty = False And Not mbDefaultUserPrefMode Then
			cmdCancel_Click(cmdCancel, New System.EventArgs())
			Exit Sub
		End If

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

		'do not save unless the form is valid
		If mbDefaultUserPrefMode Then
			' Failed validation keeps the form open and writes nothing.
			If Not ValidateData(True) Then
				System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
				Exit Sub
			End If
			If mbNewRecord Then
				iType = 3
				SQL((iType))
			Else
				iType = 2
				SQL((iType))
			End If
		Else
			If mbNewRecord Then
				iType = 3
				SQL((iType))
			Else
				iType = 2
				SQL((iType))
			End If
		End If

		' Location caches are reset after the rewrite so that later reads see the new order.
		If mbLocationsDirty Then
			iType = 5
			SQL((iType))
			mbLocationsDirty = False
			gcOdbc.ResetCache(PrefCacheID.Locations)
			gcOdbc.ResetCache(PrefCacheID.LocationXref)
			gcOdbc.ResetCache(PrefCacheID.UserLocPref)
			gcOdbc.ResetCache(PrefCacheID.UserPracticePref)
		End If

		mbDirty = False
		gcOdbc.ResetCache(PrefCacheID.UserPref)
		Me.Close()

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

	End Sub

	''' <summary>
	''' Only default mode checks that the profile name is filled in; in normal mode the result stays
	''' False. Load calls it and ignores the result. Both arrays are used from index 1.
	''' </summary>
	Private Function ValidateData(ByRef bFlag As Boolean) As Boolean

		Dim vaControls(1) As Object
		Dim vaLabels(1) As Object

		If mbDefaultUserPrefMode Then
			vaControls(1) = txtUserPrefName
			vaLabels(1) = lblUserPrefName
			ValidateData = gcMisc.ValidateForm(vaControls, vaLabels, bFlag)
		End If
		System.Array.Clear(vaControls, 0, vaControls.Length)
		System.Array.Clear(vaLabels, 0, vaLabels.Length)
	End Function

	''' <summary>
	''' Mirrors demote: index 0 moves the selection up one place and index 1 moves it to the top.
	''' Promoting an item already at the top shows a message instead.
	''' </summary>
	Private Sub cmdPromote_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdPromote.ClickEvent

		Dim iBtnIndex As Short = cmdPromote.GetIndex(eventSender)
		Dim iIndex As Short

		With mclstLocations

			iIndex = CShort(.ListIndex)
			If iIndex < 0 Then Exit Sub
			If iIndex = 0 Then
				gcMisc.ShowMessageBox("The selected item cannot be promoted further.", MsgBoxStyle.Exclamation, "")
				Exit Sub
			End If

			Select Case iBtnIndex

				Case 0
					.MoveItem(iIndex, iIndex - 1, False)
					.ListIndex = iIndex - 1
					.Selected(iIndex - 1) = True
				Case 1
					.MoveItem(iIndex, 0, False)
					.ListIndex = 0
					.Selected(0) = True
			End Select
			mbLocationsDirty = True
			mbDirty = True
		End With

	End Sub

	''' <summary>
	''' Returns True only when more than one active location is linked to the practice. With zero or
	''' one, the list stays empty.
	''' </summary>
	Private Function MMShowLocation() As Boolean
		Dim lLocRows As Integer
		Dim iFound As Short
		Dim saColumns(,) As String = Nothing
		Dim datLocRes As Short
		Dim lTrans As MITAREXTransType = New MITAREXTransType
		MMShowLocation = False
		With lTrans
			.Init()
			.Trans = "select"
			.Table = "location_mstr lm, practice_location_xref pl "
			.Columns = "lm.location_id"
			.Where = "where pl.practice_id = '" & SqlQuote(gcMisc.PracticeID) & "' and pl.location_id = lm.location_id " & " and (delete_ind IS NULL OR delete_ind <> 'Y')"
		End With
		datLocRes = gcOdbc.DBLoadArray(lTrans, saColumns, iFound, lLocRows, Nothing)
		lTrans = Nothing
		If lLocRows > 1 Then
			MMShowLocation = True
		End If
	End Function

	''' <summary>
	''' The order matters: the key and visibility are set first, then the list is set up before SQL
	''' fills it, and mbShowLocation is computed before mmGetData reads it. Flags are cleared last
	''' because loading raises change events.
	''' </summary>
	Private Sub frmUserPrefs_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
		Dim iType As Short
		Dim bFlag As Boolean

		tabPreferences.TabPages.Item(0).Visible = False

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

		gcPlaybook.MMStatusMsg(StatusMsgCalls.MMStatusWait, Nothing)

		' In default mode an empty key gets a new GUID, so mmGetData finds no row and the save
		' becomes an insert.
		If msKeyID = vbNullString Then
			If mbDefaultUserPrefMode Then
				msKeyID = gcOdbc.CreateGUID
			Else
				msKeyID = "00000000-0000-0000-0000-000000000000"
			End If
		End If
		If mbDefaultUserPrefMode Then

			chkLimitEPMLocations.Visible = True
			chkLimitEHRLocations.Visible = True
			chkLimitEPMReports.Visible = True
			chkLimitEHRReports.Visible = True

		Else
			chkLimitEPMLocations.Visible = False
			chkLimitEHRLocations.Visible = False
			chkLimitEPMReports.Visible = False
			chkLimitEHRReports.Visible = False
		End If

		' Without update access, OK is hidden. FormClosing checks the same access, so no save
		' prompt appears either.
		If Not gcSecurity.CheckModuleUpdateAccess(kmodPrefUserlocations) Then
			cmdOK.Visible = False
			cmdOK.Enabled = False
		End If

		MMSetupListBoxes()

		HelpFile = HelpFileEnum.Prefs
		HelpTopic = HelpTopicEnum.PrefUserProfileLocationsTab
		SetTabOrder()
		mbShowLocation = MMShowLocation()

		With gcMisc
			.SetFormDefaults((Me), True)
		End With

		Call MITAREXImages.SetupCommandButton(cmdOK, "")
		Call MITAREXImages.SetupCommandButton(cmdCancel, "")
		Call MITAREXImages.SetupImage(imgCheck, "SHEETCHECK")
		Call MITAREXImages.SetupImage(imgForm, IIf(mbDefaultUserPrefMode, "USERPREFSGENERAL", "PEOPLE"))
		' Button index 0 moves an item one step and index 1 moves it all the way.
		Call MITAREXImages.SetupCommandButton(cmdPromote(mmTabLocations), "UP")
		Call MITAREXImages.SetupCommandButton(cmdPromote(1), "UPALL")
		Call MITAREXImages.SetupCommandButton(cmdDemote(mmTabLocations), "DOWN")
		Call MITAREXImages.SetupCommandButton(cmdDemote(1), "DOWNALL")

		Me.Icon = GraphicsHelper.ImageToIcon(imgForm.Image)

		If mbDefaultUserPrefMode Then
			' In default mode, the form grows by the height of the name box and label plus a
			' margin, and the tab and buttons move down below the name box.
			Me.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.Height) + VB6.FromPixelsUserHeight(txtUserPrefName.Height, 7290, 486) + VB6.FromPixelsUserHeight(lblUserPrefName.Height, 7290, 486) + 250)
			tabPreferences.Top = VB6.ToPixelsUserY(VB6.FromPixelsUserY(txtUserPrefName.Top, 0, 7290, 486) + VB6.FromPixelsUserHeight(txtUserPrefName.Height, 7290, 486) + 120, 0, 7290, 486)
			cmdOK.Top = VB6.ToPixelsUserY(VB6.FromPixelsUserY(tabPreferences.Top, 0, 7290, 486) + VB6.FromPixelsUserHeight(tabPreferences.Height, 7290, 486) + 120, 0, 7290, 486)
			cmdCancel.Top = VB6.ToPixelsUserY(VB6.FromPixelsUserY(cmdOK.Top, 0, 7290, 486), 0, 7290, 486)

			Me.Text = "Default User Preferences - Locations"
		Else
			Me.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.Height) + 250)
			cmdOK.Top = VB6.ToPixelsUserY(VB6.FromPixelsUserY(tabPreferences.Top, 0, 7290, 486) + VB6.FromPixelsUserHeight(tabPreferences.Height, 7290, 486) + 120, 0, 7290, 486)
			cmdCancel.Top = VB6.ToPixelsUserY(VB6.FromPixelsUserY(cmdOK.Top, 0, 7290, 486), 0, 7290, 486)
		End If

		Erase mabTabLoaded
		Erase mabTabDirty

		iType = mmLoadDefaults
		SQL((iType))

		iType = mmGetData
		SQL((iType))

		' Clears the flags set by CheckedChanged and Change while the data loaded.
		mbDirty = False
		mbLocationsDirty = False
		mbForceUnload = False

		ValidateData(False)
		gcPlaybook.MMStatusMsg(StatusMsgCalls.MMStatusFinal, Nothing)

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

	End Sub

	''' <summary>
	''' Cancel is copied locally and written back in Finally, so every exit path applies it.
	''' Answering Yes runs cmdOK_Click, and if mbDirty is still set afterwards (failed validation),
	''' the close is cancelled.
	''' </summary>
	Private Sub frmUserPrefs_FormClosing(ByVal eventSender As Object, ByVal eventArgs As FormClosingEventArgs) Handles MyBase.FormClosing
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim iChoice As Short
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

		If mbForceUnload Then Exit Sub
		Try

			If mbDirty And gcSecurity.CheckModuleUpdateAccess(kmodPrefUserlocations) Then
				iChoice = gcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, "")
				Select Case iChoice
					Case MsgBoxResult.Cancel
						Cancel = True
						Exit Sub
					Case MsgBoxResult.No
						Exit Sub
					Case Else
						cmdOK_Click(cmdOK, New System.EventArgs())
						If mbDirty Then
							Cancel = True
							Exit Sub
						End If
				End Select
			End If
		Catch e As Exception
			Throw e
		Finally
			eventArgs.Cancel = Cancel
		End Try
	End Sub

	''' <summary>
	''' Releases the transaction objects. In default mode, posts MMPBUserPrefUpdate so listeners can
	''' refresh.
	''' </summary>
	Private Sub frmUserPrefs_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles MyBase.FormClosed
		Array.Clear(moTrans, 0, moTrans.Length)

		If ActivePrinter.PrinterSettingsDirty = True Then
			gcPlaybook.MMPostMessage(QBCalls.MMPBPrinterSettingsDirty, Me)
			ActivePrinter.PrinterSettingsDirty = False
		End If
		If mbDefaultUserPrefMode Then gcPlaybook.MMPostMessage(QBCalls.MMPBUserPrefUpdate, Me)

		mcTrans = Nothing
		mclstLocations = Nothing
		msKeyID = vbNullString

	End Sub

	''' <summary>
	''' Toggles the check only for a click in column 1 with the specific area and button codes
	''' tested here, and marks the locations dirty.
	''' </summary>
	Private Sub lstLocations_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstLocations.ItemClick
		Select Case ColNum
			Case 1
				If AreaType = 5 And Button = 1 Then
					mclstLocations.Checked(Index) = Not (mclstLocations.Checked(Index))
					mbLocationsDirty = True
					mbDirty = True
				End If
		End Select
	End Sub

	''' <summary>
	''' Name edits set only mbDirty, so they do not trigger a location rewrite.
	''' </summary>
	Private Sub txtUserPrefName_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtUserPrefName.Change
		mbDirty = True
	End Sub

	''' <summary>
	''' Each limit box sets both flags, so saving also reruns mmSavePreferredLocations, which writes
	''' the indicators in default mode.
	''' </summary>
	Private Sub chkLimitEPMLocations_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLimitEPMLocations.CheckedChanged
		mbLocationsDirty = True
		mbDirty = True
	End Sub

	Private Sub chkLimitEHRLocations_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLimitEHRLocations.CheckedChanged
		mbLocationsDirty = True
		mbDirty = True
	End Sub

	Private Sub chkLimitEPMReports_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLimitEPMReports.CheckedChanged
		mbLocationsDirty = True
		mbDirty = True
	End Sub

	Private Sub chkLimitEHRReports_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLimitEHRReports.CheckedChanged
		mbLocationsDirty = True
		mbDirty = True
	End Sub

#End Region

End Class
