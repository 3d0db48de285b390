' Shows a dialog for a practice's statement late-fee settings: days past the patient
' responsibility date, a service item (SIM) picked from a library, and either that item's flat
' price or a percentage of the balance. A caller builds it with the misc and ODBC helpers, sets
' Mode or passes a mode to Go, and Go shows it modally only after a library ID is found. Load
' reads the saved settings through SQL, and picking a SIM in the search list reloads its details
' into the preview labels. OK validates the input; in preference mode it writes an UPDATE, and in
' late-fee mode it only sets a status code. Fields such as msSIMLibID, msSIMID, miDays, msPercent
' and msSIMAmt carry state between these handlers, and miStatus is exposed through Status.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Odbc

Friend Class frmStatementLateFee
  Inherits GalraNo.Epm.Base.NGEPMBaseForm

  'Misc variables
  Private mbGo As Boolean
  ''' <summary>
  ''' Holds 1 for preference mode or 2 for late-fee mode, matching mmModePreference and
  ''' mmModeLateFee; Go refuses any other value.
  ''' </summary>
  Private myMode As Byte
  ''' <summary>
  ''' Set by txtDays_Change in preference mode and cleared after loading and after a successful
  ''' save; FormClosing asks to save while it is set.
  ''' </summary>
  Private mbDirty As Boolean
  Private msSIMLibID As String = String.Empty 'SIM library ID passed in by caller
  Private msSIMID As String = String.Empty 'SIM ID passed in by caller
  Private miDays As Short 'Number of days from patient responsiblity date that late fee is assessed
  ''' <summary>
  ''' Reused for several things: the result of mcMisc.Process after each query, the clamped day
  ''' count during a load, and the codes 3006 or 3011 that Load and OK leave for the caller.
  ''' </summary>
  Private miStatus As Short
  Private msRunDate As String = String.Empty 'Date of the last run of the late fee process ( via file dump from V5 )
  Private miUserID As Short
  Private msSIMAmt As String = String.Empty 'Default SIM Amount
  Private msPercent As String = String.Empty 'Percent used
  Private msUserID As String = String.Empty

  'Transaction Setup Variables
  Private Enum SQLCalls
    mmSQLLoadPrefs = 1
    mmSQLSavePrefs = 2
    mmSQLLoadSIMInfo = 3
  End Enum
  ''' <summary>
  ''' txtLateFeePerc_ValueChanged returns early while this is set, so filling the controls during
  ''' Load does not overwrite msPercent.
  ''' </summary>
  Private mbLoading As Boolean 'Are we in the process of loading the data for the first time.

  'Query
  Private mcSIMSearch As GalraNo.Epm.Components.Search.Search.MITAREXSearch

  'Transaction Setup
  Private mcTrans As Epm.Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
  Private moTrans() As Object
  ''' <summary>
  ''' miNumCols and mlNumRows receive the result size from DBLoadArray; SQL picks its branch from
  ''' mlNumRows.
  ''' </summary>
  Private miNumCols As Short
  Private mlNumRows As Integer

  ''' <summary>
  ''' Both bounds are used to clamp the loaded day count and to check user input in ValidateData.
  ''' </summary>
  Private Const mmMinDays As Short = 1 'minimum num days
  Private Const mmMaxDays As Short = 365 '365 days = 1 year

  Public Property Dirty() As Boolean
    Get
      Dirty = mbDirty
    End Get
    Set(ByVal Value As Boolean)
      mbDirty = Value
    End Set
  End Property

  ''' <summary>
  ''' Read-only constants that give the two valid Mode values, 1 and 2, which Go checks as a range.
  ''' </summary>
  Public ReadOnly Property mmModePreference() As Byte
    Get
      Return 1
    End Get
  End Property

  Public ReadOnly Property mmModeLateFee() As Byte
    Get
      Return 2
    End Get
  End Property

  Public Property Mode() As Byte
    Get
      Mode = myMode
    End Get
    Set(ByVal yNewMode As Byte)
      myMode = yNewMode
    End Set
  End Property

  ''' <summary>
  ''' Converts the stored percent text, so "2.50" gives 2.5, and empty or non-numeric text gives
  ''' 0.0.
  ''' </summary>
  Public ReadOnly Property LateFeePercVal() As Double
    Get
      If IsNumeric(msPercent) Then
        Return CDbl(msPercent)
      Else
        Return 0.0
      End If
    End Get
  End Property

  Public Property Days() As Short
    Get
      Days = miDays
    End Get
    Set(ByVal iDays As Short)
      miDays = iDays
    End Set
  End Property

  Public Property SIMLibID() As String
    Get
      SIMLibID = msSIMLibID
    End Get
    Set(ByVal sSIMLibID As String)
      msSIMLibID = sSIMLibID
    End Set
  End Property

  Public Property SIMID() As String
    Get
      SIMID = msSIMID
    End Get
    Set(ByVal sSIMID As String)
      msSIMID = sSIMID
    End Set
  End Property

  Public Property Status() As Short
    Get
      Status = miStatus
    End Get
    Set(ByVal iStatus As Short)
      miStatus = iStatus
    End Set
  End Property

  ''' <summary>
  ''' The helpers are stored before the search object is built, because its constructor receives
  ''' them.
  ''' </summary>
  Public Sub New(ByVal oMisc As Epm.Components.Misc.MITAREXMisc, ByVal oODBC As Epm.Components.Odbc.NGEPMCDB)
    'Constructor
    InitializeComponent()
    mcMisc = oMisc
    mcODBC = oODBC
    mcSIMSearch = New GalraNo.Epm.Components.Search.Search.MITAREXSearch(mcMisc, mcODBC)
  End Sub

  ''' <summary>
  ''' A mode of 0 keeps whatever Mode was set earlier. mbGo marks that the dialog was opened from
  ''' here, which Load checks, and it is cleared once ShowDialog returns.
  ''' </summary>
  Public Sub Go(Optional ByRef yMode As Byte = 0)
    'Purpose: Open frmStatementLateFee per the specifications under the passed in mode
    If yMode > 0 Then myMode = yMode
    If (myMode < mmModePreference) Or (myMode > mmModeLateFee) Then
      ' you probably see this message box minimized on your task bar
      mcMisc.ShowMessageBox("Invalid mode passed into frmStatementLateFee!", MsgBoxStyle.Critical, "")
    Else

      ' Besides the check, this fills msSIMLibID, which later SIM lookups and ValidateData rely
      ' on.
      If CheckSIMLibraryExists() Then
        mbGo = True

        Me.ShowDialog()
        mbGo = False
      Else
        mcMisc.ShowMessageBox("A SIM library has not been set up for this practice.  Please assign a SIM library within Practice Preferences.", MsgBoxStyle.Information, "No Default SIM Library")
      End If


    End If
  End Sub

  Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
    Me.Close()
  End Sub

  Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click

    ' Calling the change handler directly copies txtDays.RawData into miDays before validation; in
    ' preference mode this also sets mbDirty.
    txtDays_Change(txtDays, New System.EventArgs()) 'Convert to days so that is available for compares

    If Not ValidateData() Then Exit Sub

    ' Preference mode saves to the database; late-fee mode writes nothing and just sets status
    ' 3011 before closing.
    Select Case myMode

      Case mmModePreference
        If Not mbDirty Then
          cmdCancel_Click(cmdCancel, New System.EventArgs())
          Exit Sub
        End If


        ' The percentage is checked only when the percentage option has enabled the box; e.g. 0.04
        ' is rejected and 12.5 passes.
        If txtLateFeePerc.Enabled = True Then
          If txtLateFeePerc.Text = vbNullString Then
            mcMisc.ShowMessageBox("Late Fee percentage must be specified", MsgBoxStyle.Critical, "")
            txtLateFeePerc.Focus()
            Exit Sub
          End If

          If CDbl(txtLateFeePerc.Text) < 0.05 OrElse CDbl(txtLateFeePerc.Text) > "99.00" Then
            mcMisc.ShowMessageBox("Late Fee percentage must range from .05% to 99%", MsgBoxStyle.Critical, "")
            txtLateFeePerc.Focus()
            Exit Sub
          End If
        End If

        ' A successful save clears mbDirty, so the closing prompt is not shown again.
        SQL(SQLCalls.mmSQLSavePrefs)
      Case mmModeLateFee
        miStatus = CShort(3011)
    End Select

    ' Closing runs FormClosing, which prompts again in preference mode if the save left mbDirty
    ' set.
    Me.Close()
  End Sub

  Private Sub frmStatementLateFee_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load

    mbLoading = True

    ' Refuses to fill the form unless it was opened through Go, since the mode and library ID are
    ' set there.
    If Not mbGo Then
      mcMisc.ShowMessageBox("Please open frmStatementLateFee via the Go function.", MsgBoxStyle.Critical, "")
      Exit Sub
    End If

    Cursor.Current = Cursors.WaitCursor

    ' Order matters: InitForm resets labels and sets miDays to the minimum, the preference load
    ' then fills the controls, and the search control is wired last.
    SetTabOrder()
    mcMisc.SetFormDefaults(Me, True)
    InitForm()
    SQL(SQLCalls.mmSQLLoadPrefs)
    InitSearch()

    Select Case myMode
      Case mmModePreference
      Case mmModeLateFee 'seeing if it has been run before
        ' A string compared greater than vbNullString is true for any non-empty run date.
        If msRunDate > vbNullString Then
          lblInfo.Text = "The late fee process was last run on " & msRunDate & " by " & vbNewLine & msUserID & "."
        Else
          lblInfo.Text = vbNullString
        End If
    End Select
    ' Cleared after loading, since setting txtDays during the load can run its Change handler,
    ' which marks the form dirty.
    mbDirty = False
    miStatus = CShort(3006)
    mbLoading = False
    Cursor.Current = Cursors.Default
  End Sub

  Private Sub frmStatementLateFee_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' The cancel flag is copied into a local and written back in Finally, so every exit path,
    ' including the early Exit Subs, applies it.
    Dim Cancel As Boolean = eventArgs.Cancel
    Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

    Dim iAnswer As Short

    Try
      ' Only preference mode with unsaved changes prompts; Cancel keeps the form open, No leaves
      ' with status 3006, Yes tries to save.
      If myMode = mmModePreference Then
        If mbDirty Then
          iAnswer = mcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "")
          Select Case iAnswer
            Case MsgBoxResult.Cancel
              Cancel = True
              Exit Sub
            Case MsgBoxResult.No
              miStatus = CShort(3006)
              Exit Sub
            Case Else
              cmdOk_Click(cmdOk, New System.EventArgs())

              ' mbDirty is still set only when the save did not succeed, so the form stays open.
              If mbDirty Then 'if something wrong happened and it did not save, let's get them to acknowledge
                Cancel = True
                Exit Sub
              End If

          End Select
        End If

      End If

    Catch oException As Exception
      Throw oException
    Finally

      eventArgs.Cancel = Cancel
    End Try
  End Sub
  ''' <summary>
  ''' Resets the flags and drops the search and transaction objects when the dialog ends.
  ''' </summary>
  Private Sub frmStatementLateFee_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    'Purpose: Destroy the object
    mbGo = False
    mbDirty = False
    mcTrans = Nothing
    mbLoading = False
    moTrans = Nothing
    mcSIMSearch = Nothing
  End Sub

  Private Sub lstSIMS_CaretChange(ByVal Index As Integer) Handles lstSIMS.CaretChange
    'purpose: standard list click
    mcSIMSearch.ListBoxItemChange(Index, False)
  End Sub
  ''' <summary>
  ''' Column 2 of the selected row is the SIM ID column titled "SIM" in InitSearch; its trimmed
  ''' value drives the SIM details lookup.
  ''' </summary>
  Private Sub lstSims_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short)
    'purpose: standard list click
    If Index > -1 Then
      If mcSIMSearch.ListIndex > -1 Then
        mcSIMSearch.ListBoxItemClick(Index, ColNum, AreaType, Button, Shift)
        msSIMID = Trim(mcSIMSearch.TextMatrix(CShort(mcSIMSearch.ListIndex), 2))
        SQL(SQLCalls.mmSQLLoadSIMInfo)
      End If
    End If
  End Sub
  ''' <summary>
  ''' After the search control's timer work, when the list sits on its first row with a selection,
  ''' that row's SIM details are loaded.
  ''' </summary>
  Private Sub tmrSearch_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrSearch.Tick
    'Purpose: Go do the timer event
    mcSIMSearch.TimerEvent()

    If lstSIMS.ListIndex = 0 Then
      If mcSIMSearch.ListIndex > -1 Then
        msSIMID = Trim(mcSIMSearch.TextMatrix(CShort(mcSIMSearch.ListIndex), 2))
        SQL(SQLCalls.mmSQLLoadSIMInfo)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Each text change that leaves a row selected reloads the SIM details, so the preview follows
  ''' the typing.
  ''' </summary>
  Private Sub txtSearch_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSearch.TextChanged
    'purpose: Aggressive Search 
    If mcSIMSearch.ListIndex > -1 Then
      msSIMID = Trim(mcSIMSearch.TextMatrix(CShort(mcSIMSearch.ListIndex), 2))
      SQL(SQLCalls.mmSQLLoadSIMInfo)
    End If
  End Sub
  Private Sub txtSearch_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSearch.Enter
    'purpose: we got the focus
    mcSIMSearch.TextBoxGotFocus()
  End Sub

  ''' <summary>
  ''' Integer division by 65536 passes the upper 16 bits of KeyValue as the second argument.
  ''' </summary>
  Private Sub txtSearch_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
    'purpose: pass the keystroke to the uc.
    mcSIMSearch.TextBoxKeyDown(eventArgs, eventArgs.KeyValue \ 65536)
  End Sub

  ''' <summary>
  ''' Return and Backspace do not reload the SIM; when the search box is empty and no row is
  ''' selected, the preview labels and stored price are cleared.
  ''' </summary>
  Private Sub txtSearch_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyPressEvent

    ' Purpose:  Process down arrow and return keys for search control

    Dim iCurChar As Short, iAsc As Short

    iCurChar = Asc(eventArgs.KeyCode)

    mcSIMSearch.TextBoxKeyPress(eventArgs)
    If mcSIMSearch.ListIndex > -1 Then

      iAsc = iCurChar

      If iAsc <> System.Windows.Forms.Keys.Return And iAsc <> System.Windows.Forms.Keys.Back Then
        msSIMID = Trim(mcSIMSearch.TextMatrix(CShort(mcSIMSearch.ListIndex), 2))
        SQL(SQLCalls.mmSQLLoadSIMInfo)
      End If
    End If
    If eventSender.Text = vbNullString And mcSIMSearch.ListIndex = -1 Then
      lblLateFeeData0.Text = vbNullString
      lblLateFeeData1.Text = vbNullString
      lblLateFeeData2.Text = vbNullString
      lblLateFeeData3.Text = vbNullString
      lblLateFeeData4.Text = vbNullString
      lblSIMSelectionMsg.Visible = False
      msSIMAmt = Nothing
    End If

  End Sub

  ''' <summary>
  ''' GetHicon creates an unmanaged icon handle; the icon is cloned from it so the handle can be
  ''' released with DestroyIcon straight away.
  ''' </summary>
  Private Sub InitForm()
    'Purpose: set up the form
    GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdOk)
    GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdCancel)
    GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgState, "STATEMENTS")
    Dim hIcon As IntPtr = CType(imgState.Image, System.Drawing.Bitmap).GetHicon
    Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
    DestroyIcon(hIcon)

    ' Preference mode hides the run-info label and two lines that only matter when running the
    ' process.
    Select Case myMode
      Case mmModePreference
        Me.Text = "Late Fee Preferences"
        lblInfo.Visible = False
        linCollect2.Visible = False
        linCollect3.Visible = False
      Case mmModeLateFee
        Me.Text = "Late Fee Process"
    End Select

    miDays = mmMinDays
    ' Right-aligns the buttons: on a 400-wide form Cancel goes to X = 400 - 75 - 15 = 310, and OK
    ' to 310 - 75 - 6 = 229.
    cmdCancel.SetBounds((Me.Width - 75) - 15, cmdCancel.Top, 0, 0, Windows.Forms.BoundsSpecified.X)
    cmdOk.SetBounds(cmdCancel.Left - 75 - 6, cmdCancel.Top, 0, 0, Windows.Forms.BoundsSpecified.X)

    lblLateFeeData3.Text = vbNullString
    txtLateFeePerc.Text = vbNullString
    msPercent = Nothing
    msSIMAmt = Nothing
    lblSIMSelectionMsg.Visible = False
    lblSIMSelectionMsg.ForeColor = Color.Red

  End Sub

  ''' <summary>
  ''' Sets up the search control to list service_item_mstr rows, matching from the start of column 2
  ''' and preloading 10 items; column 1 shows the delete indicator.
  ''' </summary>
  Private Sub InitSearch()
    With mcSIMSearch
      .TextBox = txtSearch
      .ListBox = lstSIMS
      .Timer = Me.tmrSearch
      .FormCancel = cmdCancel
      .MMMisc = mcMisc
      .MMODBC = mcODBC
      .ListBox.MMMisc = mcMisc
      .ListBox.MMODBC = mcODBC
      .Caller = Me
      .SetDefault()
      .SearchColumn = 2
      .TransTables = "service_item_mstr"
      .TransSelectDistinct = True
      .TransColumns = "service_item_id, delete_ind, service_item_id, description"
      .Columns = 4
      .ColumnText(2) = "SIM"
      .ColumnWidth(2) = 47
      .ColumnText(3) = "Desc"
      .ColumnWidth(3) = 10
      .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
      .ColumnDeleteInd(1) = True

      lstSIMS.ColumnTextStyle(3) = 0

      .Style = .mmStyleTextList
      .ListItems = 10
      .SearchMode = .mmSearchModeBegin
      .ColHeaderAppearance = GalraNo.Epm.Components.ListBox.ListBoxHeaderAppearance.headerNone
      .PreLoad = True
    End With
  End Sub

  ''' <summary>
  ''' Single entry point for every query; mcTrans is shared, so Init first clears the previous
  ''' call's settings.
  ''' </summary>
  Private Sub SQL(ByRef yMode As SQLCalls)
    'all sql goes here

    Dim sCurDate As String
    ' Result arrays are indexed (column, row) from 1, as the reads of saFormData(3, 1) and the
    ' others show.
    Dim saFormData(,) As String = Nothing
    Dim saTemp() As Object = Nothing

    mcTrans.Init()

    Select Case yMode

      Case SQLCalls.mmSQLLoadPrefs
        With mcTrans
          .Trans = "SELECT distinct"
          'fill out late_fee_user_id becomes user_id for display
          .Table = "practice_forms pf, practice_misc pm left outer join user_mstr um on  pm.late_fee_user_id = um.user_id"

          ' The fourth result column joins last name, ", " and first name using the database's own
          ' concatenation, so index 4 holds a display name; 5 and 6 are the percent flag and
          ' value.
          .Columns = "pf.stmt_late_fee_days, pf.stmt_late_fee_sim_id, pm.late_fee_date, um.last_name " & mcODBC.GetDBConcat() & "', '" & mcODBC.GetDBConcat() & " um.first_name, pf.latefee_perc_ind, pf.latefee_perc "
          .Where = "WHERE pm.practice_id = '" & mcMisc.PracticeID & "' AND pm.practice_id = pf.practice_id "
          .FormatCol(3) = 13
        End With

        miStatus = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, saFormData, miNumCols, mlNumRows))

        ' Comparison binds tighter than And, so with one row this is miStatus And -1; the block
        ' runs when exactly one row came back and the status is non-zero.
        If (miStatus And mlNumRows = 1) Then
          msRunDate = Trim(saFormData(3, 1))

          miUserID = CShort(Val(Trim(saFormData(4, 1))))

          msUserID = Trim(saFormData(4, 1))

          ' An empty stored percent becomes "0.00", so LateFeePercVal and the percent box get a
          ' number.
          msPercent = IIf(Trim(saFormData(6, 1)).Length > 0, Trim(saFormData(6, 1)), "0.00")

          ' The stored days are clamped into 1..365 before display; e.g. 0 becomes 1 and 400
          ' becomes 365.
          miStatus = CShort(Val(saFormData(1, 1)))
          If miStatus < mmMinDays Then
            miStatus = mmMinDays
          ElseIf miStatus > mmMaxDays Then
            miStatus = mmMaxDays
          End If
          txtDays.RawData = miStatus

          msSIMID = saFormData(2, 1)


          lblLateFeeData0.Text = vbNullString
          lblLateFeeData1.Text = vbNullString
          lblLateFeeData2.Text = vbNullString
          lblLateFeeData3.Text = vbNullString
          lblLateFeeData4.Text = vbNullString
          msSIMAmt = Nothing
          ' The nested call loads the SIM's price and labels, and it may clear msSIMID if the item
          ' is missing. It overwrites miStatus and the row counts, but saFormData here is a
          ' separate local array.
          SQL(SQLCalls.mmSQLLoadSIMInfo)

          ' "Y" selects the percentage fee. Checking the option runs its handler, which puts
          ' msPercent in the box; the next line then replaces it with the stored value, e.g.
          ' "2.50" shows as "2.5".
          If saFormData(5, 1) = "Y" Then '% fee
            optFeePerc1.Checked = True
            txtLateFeePerc.Enabled = True
            txtLateFeePerc.Text = Convert.ToString(CDbl(saFormData(6, 1)))
            txtLateFeePerc.BackColor = Color.FromName(mcMisc.mmEnabledBackground)
            lblLateFeeData3.Text = txtLateFeePerc.Text & "% * Bal over " & txtDays.Text & " days"
          Else '$ fee
            optFeePerc0.Checked = True
            txtLateFeePerc.Enabled = False
            txtLateFeePerc.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            ' A flat fee shows the SIM price that the nested lookup stored in msSIMAmt.
            lblLateFeeData3.Text = msSIMAmt
          End If
        End If

      Case SQLCalls.mmSQLSavePrefs

        With mcTrans
          .Trans = "UPDATE"
          .Table = "practice_forms"
          ' Vars(1) to Vars(5) bind to these five columns in order.
          .VarColumns = "stmt_late_fee_days, stmt_late_fee_sim_lib_id, stmt_late_fee_sim_id, latefee_perc_ind, latefee_perc"
          .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "'"
          .VarFormat(1) = 9
          ' A day count below the minimum is raised to 1 before it is written.
          If miDays < mmMinDays Then
            miDays = mmMinDays
          ElseIf miStatus > mmMaxDays Then
            miDays = mmMaxDays
          End If
          .Vars(1) = miDays
          .Vars(2) = msSIMLibID
          .Vars(3) = msSIMID

          ' The percentage option stores "Y" with the box text, the flat option stores "N" with no
          ' percent.
          If optFeePerc1.Checked = True Then
            .Vars(4) = "Y"
            .Vars(5) = txtLateFeePerc.Text
          Else
            .Vars(4) = "N"
            .Vars(5) = Nothing
          End If

        End With

        miStatus = mcMisc.Process(mcODBC.DBTransSingle(saTemp, mcTrans))
        If miStatus Then mbDirty = False

      Case SQLCalls.mmSQLLoadSIMInfo
        'get new info for the parms passed in
        If Len(msSIMLibID) > 0 And Len(msSIMID) > 0 Then
          lblSIMSelectionMsg.Visible = False
          lblLateFeeData0.Text = vbNullString
          lblLateFeeData1.Text = vbNullString
          lblLateFeeData2.Text = vbNullString
          lblLateFeeData3.Text = vbNullString
          lblLateFeeData4.Text = vbNullString
          ' Today's date as YYYYMMDD is compared with eff_date and exp_date, so only items in
          ' effect today match.
          sCurDate = mcODBC.DBGetDateTime("YYYYMMDD")

          With mcTrans
            .Trans = "SELECT"
            .Table = "service_item_mstr SIM, library_mstr LM"
            .Columns = "SIM.cpt4_code_id, SIM.current_price, LM.description, SIM.description"
            ' Quoting keeps IDs inside their literals; a value like O'Neil is sent as O''Neil.
            .Where = "WHERE SIM.service_item_lib_id = LM.library_id AND LM.library_type = 'SI' AND SIM.service_item_lib_id = '" & QuoteLiteral(msSIMLibID) & "' AND SIM.service_item_id = '" & QuoteLiteral(msSIMID) & "' AND '" & sCurDate & "' BETWEEN SIM.eff_date AND SIM.exp_date"
            .OrderBy = "ORDER BY SIM.create_timestamp"
            .FormatCol(2) = 11
          End With

          miStatus = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, saFormData, miNumCols, mlNumRows))

          Select Case mlNumRows
            Case 0 'none exist, alert the user and go load the default SIM Lib ID and null out the SIM ID
              lblSIMSelectionMsg.Text = "** The default SIM selected for the late fee no longer exists in the default practice SIM library!"
              lblSIMSelectionMsg.Visible = True
              ' Falls back to the practice's default library so a new SIM can be picked from it.
              msSIMLibID = mcODBC.GetPracticePref(PreferenceKeyID.mmDefaultSIMLibrary, False)
              msSIMID = Nothing

            Case 1 'if one exists load the info for it
              lblLateFeeData0.Text = msSIMID
              lblLateFeeData1.Text = saFormData(1, 1)
              ' Descriptions longer than 44 characters are cut; a 50-character one shows its first
              ' 44 followed by "...".
              lblLateFeeData2.Text = IIf(saFormData(4, 1).Trim.Length <= 44, saFormData(4, 1), Mid(saFormData(4, 1), 1, 44) & "...")
              ' The fee label shows the SIM price for a flat fee, or the percent formula when the
              ' percentage option is checked.
              lblLateFeeData3.Text = IIf(optFeePerc1.Checked = False, saFormData(2, 1), txtLateFeePerc.Text & "% * Bal over " & txtDays.Text & " days")
              lblLateFeeData4.Text = IIf(saFormData(3, 1).Trim.Length <= 44, saFormData(3, 1), Mid(saFormData(3, 1), 1, 44) & "...")
              ' Kept so switching back to the flat-fee option can show the price again without a
              ' query.
              msSIMAmt = saFormData(2, 1)
            Case Else 'if it existed more than once (which would happen only due to a data error) just reset to the default and let em know
              lblSIMSelectionMsg.Text = "** Multiple SIM's exist for the late fee SIM!"
              lblSIMSelectionMsg.Visible = True
              msSIMLibID = mcODBC.GetPracticePref(PreferenceKeyID.mmDefaultSIMLibrary, False)
              msSIMID = Nothing
          End Select

        Else
            msSIMLibID = mcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.mmDefaultSIMLibrary, False)
            msSIMID = Nothing
        End If

    End Select

    saTemp = Nothing

  End Sub

  ''' <summary>
  ''' Releases the icon handle that GetHicon created in InitForm.
  ''' </summary>
  Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

  ''' <summary>
  ''' Nothing gives an empty string, so callers can concatenate the result directly.
  ''' </summary>
  Private Shared Function QuoteLiteral(ByVal sValue As String) As String
    'Doubles single quotes so the value stays inside its SQL string literal
    If sValue Is Nothing Then Return String.Empty
    Return sValue.Replace("'", "''")
  End Function

  ''' <summary>
  ''' Both options share this handler, so a switch runs it for each button; the final state follows
  ''' whichever is checked. Going to flat shows the price and resets the box to "0.00", going to
  ''' percentage restores msPercent.
  ''' </summary>
  Private Sub optFeePercCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFeePerc1.CheckedChanged, optFeePerc0.CheckedChanged

    If optFeePerc1.Checked Then
      txtLateFeePerc.Enabled = True
      txtLateFeePerc.BackColor = Color.FromName(mcMisc.mmEnabledBackground)
      lblLateFeeData3.Text = IIf(((txtSearch.Text = vbNullString) OrElse (mcSIMSearch.ListIndex <= -1)), "", (msPercent & "% * Bal over " & txtDays.Text & " days"))
      txtLateFeePerc.Text = msPercent
    Else
      txtLateFeePerc.Enabled = False
      txtLateFeePerc.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
      lblLateFeeData3.Text = msSIMAmt
      txtLateFeePerc.Text = "0.00"
    End If

  End Sub

  ''' <summary>
  ''' Values above 32767 do not fit in a Short, so miDays becomes 0 and ValidateData then rejects
  ''' it; e.g. 40000 gives the 1-to-365 message.
  ''' </summary>
  Private Sub txtDays_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtDays.Change

    Select Case myMode
      Case mmModePreference
        mbDirty = True
      Case mmModeLateFee 'if we are here we are running late fee process
    End Select


    If txtDays.RawData > vbNullString Then
      If Val(txtDays.RawData) > 32767 Then
        miDays = 0
      Else
        miDays = txtDays.RawData
      End If
    End If

    ' Rebuilds the fee label so the day count in the percent formula matches the new value; with
    ' no search text or selection it stays blank.
    If optFeePerc1.Checked Then
      txtLateFeePerc.Enabled = True
      txtLateFeePerc.BackColor = Color.FromName(mcMisc.mmEnabledBackground)
      lblLateFeeData3.Text = IIf(((txtSearch.Text = vbNullString) OrElse (mcSIMSearch.ListIndex <= -1)), "", (txtLateFeePerc.Text & "% * Bal over " & txtDays.Text & " days"))
    Else
      txtLateFeePerc.Enabled = False
      txtLateFeePerc.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
      lblLateFeeData3.Text = msSIMAmt
    End If

  End Sub

  Private Sub SetTabOrder()
    txtDays.TabIndex = 0
    txtLateFeePerc.TabIndex = 1
    optFeePerc0.TabIndex = 2
    optFeePerc1.TabIndex = 3
    cmdOk.TabIndex = 4
    cmdCancel.TabIndex = 5
  End Sub

  ''' <summary>
  ''' Returns False after showing a message when no SIM is chosen or miDays is outside 1..365; for
  ''' the range case it focuses the days box.
  ''' </summary>
  Private Function ValidateData() As Boolean

    ValidateData = False
    If Len(msSIMLibID) = 0 Or Len(msSIMID) = 0 Then
      mcMisc.ShowMessageBox("Please select a SIM to use as the late fee SIM.", MsgBoxStyle.Exclamation, "")
    ElseIf miDays < mmMinDays Or miDays > mmMaxDays Then
      mcMisc.ShowMessageBox("Days from patient responsibility date must be between " & mmMinDays & " and " & mmMaxDays & ".", MsgBoxStyle.Exclamation, "")
      txtDays.Focus()
    Else
      ValidateData = True
    End If

  End Function

  ''' <summary>
  ''' The new value is formatted to two decimals, e.g. 2.5 becomes "2.50", and kept in msPercent so
  ''' switching options restores it.
  ''' </summary>
  Private Sub txtLateFeePerc_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLateFeePerc.ValueChanged
    If mbLoading Then Exit Sub
    If optFeePerc1.Checked Then
      txtLateFeePerc.Enabled = True
      txtLateFeePerc.BackColor = Color.FromName(mcMisc.mmEnabledBackground)
      lblLateFeeData3.Text = IIf(((txtSearch.Text = vbNullString) OrElse (mcSIMSearch.ListIndex <= -1)), "", _
                               (Microsoft.VisualBasic.Compatibility.VB6.Format(eventSender.Value.ToString, "#0.00") & "% * Bal over " & txtDays.Text & " days"))

      msPercent = Microsoft.VisualBasic.Compatibility.VB6.Format(eventSender.Value.ToString, "#0.00")       'update the new percent used variable

    Else
      txtLateFeePerc.Enabled = False
      txtLateFeePerc.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
      lblLateFeeData3.Text = msSIMAmt
    End If
  End Sub

  ''' <summary>
  ''' Reads the practice's late-fee library ID and falls back to the practice default library when
  ''' it is empty; returns False when neither is set. The local row and column counts shadow the
  ''' fields.
  ''' </summary>
  Private Function CheckSIMLibraryExists() As Boolean
    ' This function is checking to see if a valid late fee SIM is assigned
    'mimicking what is done in the preview services screen from the statement screen
    'set standard command buttons on form and image
    Dim miNumCols As Short, mlNumRows As Integer
    Dim saFormData(,) As String = Nothing

    MITAREXImages.SetupCommandButton(Me.cmdCancel)



    mcTrans.Init()

    With mcTrans

      .Trans = "SELECT"

      .Table = "practice_forms "

      .Columns = "stmt_late_fee_sim_lib_id "

      .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' "
    End With
    miStatus = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, saFormData, miNumCols, mlNumRows))

    If mlNumRows > 0 Then


      If mlNumRows > 0 Then

        msSIMLibID = saFormData(1, 1)
        If msSIMLibID = vbNullString Then msSIMLibID = mcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.mmDefaultSIMLibrary, False)


      End If


    End If
    ' Empty here means neither practice_forms nor the practice preference supplied a library.
    If msSIMLibID = vbNullString Then
      Return False 'we do not have a library set up
    Else
      Return True
    End If

  End Function

End Class
