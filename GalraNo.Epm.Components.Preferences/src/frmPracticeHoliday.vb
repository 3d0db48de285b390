' Edits one row of practice_holidays (description, start and end date and time, and two Y/N flags)
' in a modal dialog, and can also rewrite the weekly schedule templates of selected resources to
' carry the holiday. The caller sets HolidayID and FormMode, then calls Go. Load fills the combos,
' reads the row when an ID is set, and paints the labels of required fields. OK validates the
' form. If anything changed, it builds the resource list from cboResource, runs
' CreateTemplateExceptionsForHoliday when the appointment box is checked, and then inserts or
' updates the holiday row. Every query is built in the shared mcTrans, which each use resets with
' Init.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Odbc
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support

Friend Class frmPracticeHoliday
	Inherits Base.NGEPMBaseForm

    Public Enum ExitModes
        mmExitOk
        mmExitCancel
    End Enum

    ''' <summary>
    ''' Chooses the write in cmdOK_Click: mmModeNew inserts a row with a fresh GUID, and mmModeEdit
    ''' updates the row named by HolidayID. The mode is not inferred from whether HolidayID is set.
    ''' </summary>
    Public Enum FormModes
        mmModeNew
        mmModeEdit
    End Enum

    Private Const mmEndBeforeStart As String = "Cannot have End Time before or equal Start Time."
    Private Const mmInvalidRef As String = "WaitListItem form requires a valid reference to an MITAREXWaitListItem instance in ContextItem property."

    ''' <summary>
    ''' Set by every edit handler and cleared by Go and after Load. While it is False, cmdOK_Click
    ''' writes nothing to the database but still closes the form.
    ''' </summary>
    Private mbDirty As Boolean
    Private mbLoading As Boolean
    ''' <summary>
    ''' Empty for a new holiday. When it is set, Load reads that row and the Update path uses it in
    ''' its where clause. The Update path does nothing while it is empty.
    ''' </summary>
    Private msHolidayID As String
    Private msFormMode As FormModes

    ''' <summary>
    ''' Single query descriptor shared by every method here. Each use starts with Init so that the
    ''' columns, where clause and format settings of the previous query do not carry over.
    ''' </summary>
    Private mcTrans As New MITAREXTransType
    ''' <summary>
    ''' Slots 1 to 7 hold the controls that receive the seven selected columns, in select-list
    ''' order. Slot 0 is not used.
    ''' </summary>
    Private moTrans(7) As Object
    Private miNumCols As Short
    Private mlNumRows As Integer
    Private masSQLData(,) As String

    ''' <summary>
    ''' Zero-based list of the resource IDs picked in cboResource, rebuilt on each OK. Entries can
    ''' be blank, and CreateTemplateExceptionsForHoliday skips those.
    ''' </summary>
    Private masResources() As String
    ''' <summary>
    ''' The same IDs joined by commas. It is only tested for emptiness, which gates the template
    ''' rewrite in cmdOK_Click.
    ''' </summary>
    Private msResourceList As String
    ''' <summary>
    ''' Category ID read from cboCategory just before the template rewrite. It becomes category_id
    ''' on the holiday slots and is passed to the bump-list step.
    ''' </summary>
    Private msCategoryID As String

    ''' <summary>
    ''' Win32 call used only to free the icon handle made by Bitmap.GetHicon in MMFormUseObjects.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' Lets the caller read or force the changed flag. cmdOK_Click clears it once it finishes.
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
    ''' Write-only, and must be assigned before Go, because Load reads it to decide whether to fetch
    ''' an existing row.
    ''' </summary>
    Public WriteOnly Property HolidayID() As String
        Set(ByVal Value As String)
            msHolidayID = Value
        End Set
    End Property

    Public Property FormMode() As FormModes
        Get
            FormMode = msFormMode
        End Get
        Set(ByVal Value As FormModes)
            msFormMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Clears the dirty flag and shows the form modally, so the call returns only after the form
    ''' closes through OK or Cancel.
    ''' </summary>
    Public Sub Go()
        mbDirty = False
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Marks the form changed and enables the resource and category pickers only while the box is
    ''' Checked. This matches the Checked test cmdOK_Click uses before rewriting templates. The
    ''' handler also fires when Select fills the box during Load.
    ''' </summary>
    Private Sub chkApptProcess_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkApptProcess.CheckStateChanged
        mbDirty = True

        If chkApptProcess.CheckState = System.Windows.Forms.CheckState.Checked Then
            lblResource.Enabled = True
            cboResource.Enabled = True
            lblCategory.Enabled = True
            cboCategory.Enabled = True
        Else
            lblResource.Enabled = False
            cboResource.Enabled = False
            lblCategory.Enabled = False
            cboCategory.Enabled = False
        End If

    End Sub

    Private Sub chkBBPProcess_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBBPProcess.CheckStateChanged
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Order matters here. The time combos are filled in MMFormUseObjects before Select writes
    ''' saved times into them. The change handlers fired while loading are why mbDirty is cleared
    ''' afterwards.
    ''' </summary>
    Private Sub frmPracticeHoliday_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
        Call SetTabOrder()

        mbLoading = True
        Call MMFormUseObjects()
        Call MMLoadControls()

        ' A new holiday has no ID, so nothing is read and the controls keep their defaults.
        If msHolidayID <> vbNullString Then
            ' Load hands DBSetMaxLengths the seven controls together with the same column list
            ' that Select uses. Select then fills those controls from the row.
            Call SQL("Load")
            Call SQL("Select")
        End If

        ' Filling controls during Select raises their change events, which set mbDirty. Resetting
        ' it keeps an untouched record from being rewritten on OK.
        mbDirty = False
        mbLoading = False

        ' Passing False paints the labels of missing fields red without a message box.
        Call ValidateData(False)

        gcPlaybook.MMStatusMsg(Playbook.StatusMsgCalls.mmClear, Nothing)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Centers a form on the primary screen, but only when it is in Normal state. Example: a screen
    ''' 1080 high and a form 400 high give a top of (1080 - 400) \ 2 = 340. SetBounds is told that
    ''' only X and Y are specified, so the zero width and height are ignored and the size stays as
    ''' is.
    ''' </summary>
    Public Sub CenterForm(ByRef frmIN As System.Windows.Forms.Form)

        If frmIN.WindowState <> System.Windows.Forms.FormWindowState.Normal Then
            Exit Sub
        End If

        Dim iTop, iLeft As Short

        iTop = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - frmIN.Height) \ 2
        iLeft = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - frmIN.Width) \ 2

        frmIN.SetBounds(iLeft, iTop, 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)


    End Sub

    ''' <summary>
    ''' Fills cboResource with all resources and cboCategory with this practice's categories sorted
    ''' by name. It then disables both pickers until the appointment box is checked.
    ''' </summary>
    Private Sub MMLoadControls()
        Dim icbo As Scheduling.Misc.MITAREXSchedulingMisc
        Dim iRetVal As Short

        icbo = New Scheduling.Misc.MITAREXSchedulingMisc(gcMisc, gcOdbc, gcPlaybook)
        ' LoadAllResources is on only for this load and is switched back off right after.
        icbo.LoadAllResources = True
        icbo.LoadResources(cboResource, True)

        icbo.LoadAllResources = False

        With mcTrans
            .Init()

            .Trans = "select"
            .Table = "categories"
            .Columns = "category, category_id"
            .Where = "where practice_id = '" & gcMisc.PracticeID & "'"
            .OrderBy = "order by category"
        End With
        ' DBTransMulti loads both columns into the combo and reports the column and row counts
        ' through miNumCols and mlNumRows. Column 1 of the selected item is later read as the
        ' category ID.
        iRetVal = gcOdbc.DBTransMulti(cboCategory, mcTrans, miNumCols, mlNumRows)
        iRetVal = gcMisc.Process(iRetVal)

        lblResource.Enabled = False
        cboResource.Enabled = False
        lblCategory.Enabled = False
        cboCategory.Enabled = False

        icbo = Nothing
    End Sub

    ''' <summary>
    ''' The calls run from the last tab stop to the first. If each call moves its control to the
    ''' front, txtDescription ends up first and cmdCancel last.
    ''' </summary>
    Private Sub SetTabOrder()
        Call SetToTopTabIndex(cmdCancel)
        Call SetToTopTabIndex(cmdOK)
        Call SetToTopTabIndex(cboCategory)
        Call SetToTopTabIndex(cboResource)
        Call SetToTopTabIndex(chkBBPProcess)
        Call SetToTopTabIndex(chkApptProcess)
        Call SetToTopTabIndex(cboEndTime)
        Call SetToTopTabIndex(cboStartTime)
        Call SetToTopTabIndex(mmdtEndDate)
        Call SetToTopTabIndex(mmdtStartDate)
        Call SetToTopTabIndex(txtDescription)
    End Sub

    ''' <summary>
    ''' Applies the form defaults and button images, fills both time combos, derives the window icon
    ''' from imgIcon and starts the help panel.
    ''' </summary>
    Private Sub MMFormUseObjects()
        Call gcMisc.SetFormDefaults(Me, True)
        Call Images.MITAREXImages.SetupCommandButton(cmdOK, "")
        Call Images.MITAREXImages.SetupCommandButton(cmdCancel, "")
        Call Images.MITAREXImages.SetupImage(imgIcon, "HOLIDAY")
        cboStartTime.Clear()
        cboEndTime.Clear()
        Call gcMisc.CreateTimeCombo(cboStartTime, 5)
        Call gcMisc.CreateTimeCombo(cboEndTime, 5)
        ' GetHicon creates an unmanaged icon handle, and Icon.FromHandle does not take ownership
        ' of it. The icon is therefore cloned and the handle freed with DestroyIcon, leaving the
        ' form holding the managed copy.
        Dim hIcon As IntPtr = CType(imgIcon.Image, System.Drawing.Bitmap).GetHicon()
        Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)

        ' The resource and category choices are used only by the template rewrite on OK. No column
        ' of practice_holidays records them.
        With ctlHelp
            .Mode = 1
            .HelpText = _
            "The Apply Holiday to Resource and Apply Category to Resource's Templates settings will not be saved.  These are one time applications to the selected resources schedules."

            .Go()
        End With
    End Sub

    ''' <summary>
    ''' Checks the five required inputs. It makes the label of each missing or out-of-order field
    ''' bold red, restores the others, and returns False if any check failed. bShowMsg adds a single
    ''' message box. Both dates must be filled, the end date cannot sort before the start date, and
    ''' on a same-day holiday the end time must be later than the start time.
    ''' </summary>
    Private Function ValidateData(ByRef bShowMsg As Boolean) As Boolean
        Dim bValid As Boolean

        ValidateData = True
        bValid = True

        ' A date counts as entered only when the control has text and that text is not the bare
        ' input mask.
        If mmdtStartDate.CtlText <> vbNullString And mmdtStartDate.Text <> "__/__/____" Then
            lblStartDate.Font = VB6.FontChangeBold(lblStartDate.Font, False)
            lblStartDate.ForeColor = System.Drawing.Color.FromName(gcMisc.mmEnabledText)
        Else
            bValid = False
            lblStartDate.Font = VB6.FontChangeBold(lblStartDate.Font, True)
            lblStartDate.ForeColor = System.Drawing.Color.Red
        End If

        If mmdtEndDate.CtlText <> vbNullString And mmdtEndDate.Text <> "__/__/____" Then
            ' The dates are compared as DBFormat strings with <, so an end date equal to the start
            ' date passes.
            If gcOdbc.DBFormat(mmdtEndDate.Text, TransTypeFormat.FormatDate, False) < gcOdbc.DBFormat(mmdtStartDate.Text, TransTypeFormat.FormatDate, False) Then
                bValid = False
                lblEndDate.Font = VB6.FontChangeBold(lblEndDate.Font, True)
                lblEndDate.ForeColor = System.Drawing.Color.Red
            Else
                lblEndDate.Font = VB6.FontChangeBold(lblEndDate.Font, False)
                lblEndDate.ForeColor = System.Drawing.Color.FromName(gcMisc.mmEnabledText)
            End If
        Else
            bValid = False
            lblEndDate.Font = VB6.FontChangeBold(lblEndDate.Font, True)
            lblEndDate.ForeColor = System.Drawing.Color.Red
        End If

        ' The start time only needs some text to be present.
        If cboStartTime.Text <> vbNullString Then
            lblStartTime.Font = VB6.FontChangeBold(lblStartTime.Font, False)
            lblStartTime.ForeColor = System.Drawing.Color.FromName(gcMisc.mmEnabledText)
        Else
            bValid = False
            lblStartTime.Font = VB6.FontChangeBold(lblStartTime.Font, True)
            lblStartTime.ForeColor = System.Drawing.Color.Red
        End If

        If cboEndTime.Text <> vbNullString Then
            ' Times are compared only for a same-day holiday, using column 1 of each time combo as
            ' strings. With zero-padded values such as 0830 and 0900, that string order matches
            ' clock order. An end time equal to the start time fails.
            If cboStartTime.Text <> vbNullString And mmdtEndDate.Text = mmdtStartDate.Text And CStr(gcMisc.MMGetCurrentComboValue(cboEndTime, 1, cboEndTime.ListIndex)) <= CStr(gcMisc.MMGetCurrentComboValue(cboStartTime, 1, cboStartTime.ListIndex)) Then
                bValid = False
                lblEndTime.Font = VB6.FontChangeBold(lblEndTime.Font, True)
                lblEndTime.ForeColor = System.Drawing.Color.Red
            Else
                lblEndTime.Font = VB6.FontChangeBold(lblEndTime.Font, False)
                lblEndTime.ForeColor = System.Drawing.Color.FromName(gcMisc.mmEnabledText)
            End If
        Else
            bValid = False
            lblEndTime.Font = VB6.FontChangeBold(lblEndTime.Font, True)
            lblEndTime.ForeColor = System.Drawing.Color.Red
        End If

        ' The description is required and can be any non-empty text.
        If txtDescription.Text <> vbNullString Then
            lblDescription.Font = VB6.FontChangeBold(lblDescription.Font, False)
            lblDescription.ForeColor = System.Drawing.Color.FromName(gcMisc.mmEnabledText)
        Else
            bValid = False
            lblDescription.Font = VB6.FontChangeBold(lblDescription.Font, True)
            lblDescription.ForeColor = System.Drawing.Color.Red
        End If

        If bValid = True Then
            ValidateData = True
        Else
            ValidateData = False
            ' One message covers every failed field.
            If bShowMsg = True Then
                Call gcMisc.ShowMessageBox("Not enough information collected.  All fields with Red Labels require an entry.", MsgBoxStyle.Exclamation, "")
            End If
        End If
    End Function

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' An invalid form stays open with its red labels. A valid one always closes, whether or
        ' not anything was written.
        If ValidateData(True) = True Then
            Cursor.Current = Cursors.WaitCursor

            ' With no edits, the database is left alone.
            If mbDirty = True Then
                Call MMBuildResourceArray()

                ' Templates are rewritten before the holiday row is saved. This happens only when
                ' at least one resource is selected and the appointment box is checked.
                If Not msResourceList = vbNullString And chkApptProcess.CheckState = CheckState.Checked Then
                    ' Column 1 of the selected category item supplies the ID that the rewrite
                    ' reads from msCategoryID.
                    msCategoryID = CStr(gcMisc.MMGetCurrentComboValue(cboCategory, 1, cboCategory.ListIndex))
                    ' Another option was considered whereby if no category was specified do not create an exception and the template events
                    ' would be deleted.  That was not approved.  If a template is in the past do not change it with the practice holiday
                    Call CreateTemplateExceptionsForHoliday()
                End If

                ' A FormMode other than these two writes nothing.
                If FormMode = frmPracticeHoliday.FormModes.mmModeNew Then
                    Call SQL("Insert")
                ElseIf FormMode = frmPracticeHoliday.FormModes.mmModeEdit Then
                    Call SQL("Update")
                End If
            End If
            mbDirty = False
            ' This gcOdbc counter is reset to zero whenever a valid OK finishes.
            gcOdbc.PreActionSelectedCount = 0

            Me.Close()
            Cursor.Current = Cursors.Default

        End If

    End Sub

    ''' <summary>
    ''' Closes without any write, so unsaved edits are discarded.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs one of four modes against practice_holidays. Load and Select read the row for
    ''' msHolidayID into the seven controls and build the same column list. Insert adds a new row,
    ''' and Update rewrites the existing one.
    ''' </summary>
    Private Sub SQL(ByRef iMode As String)
        Dim aSQL() As MITAREXTransTSType
        Dim iRetVal As Short
        Dim iTimeStamp As Object = Nothing

        Select Case iMode
            Case "Load"
                With mcTrans
                    .Init()
                    .Table = "practice_holidays"
                    ' The dates come back as YYYYMMDD text through GetDBConvert. The two time
                    ' columns are appended per DBMS below.
                    .Columns = "appt_process_ind, bbp_process_ind, description, " & gcOdbc.GetDBConvert("start_datetime", "varchar(8)", "YYYYMMDD") & ", " _
                                & gcOdbc.GetDBConvert("end_datetime", "varchar(8)", "YYYYMMDD") & " , "

                    If gcOdbc.DBMS = DBMSList.mmOracle Then
                        .Columns = .Columns & "to_char(start_datetime, 'HH24') || to_char(start_datetime, 'MI'), to_char(end_datetime, 'HH24') || to_char(end_datetime, 'MI') "
                    Else
                        ' SQL Server builds zero-padded HHMM text: hour 9 gives right('09', 2) =
                        ' 09, and hour 14 gives right('014', 2) = 14. Minutes work the same way,
                        ' so 9:05 becomes 0905. The Oracle branch gets the same form from HH24 and
                        ' MI.
                        .Columns = .Columns & "right('0' + datename(hh, start_datetime), 2) + right('0' + datename(mi, start_datetime), 2), " _
                                            & "right('0' + datename(hh, end_datetime), 2) + right('0' + datename(mi, end_datetime), 2) "
                    End If

                    .Where = "where practice_id = '" & gcMisc.PracticeID & "' and holiday_id = '" & msHolidayID & "'"
                    ' The order must match the select list: the two flags, then description, start
                    ' date, end date, start time and end time.
                    moTrans(1) = chkApptProcess
                    moTrans(2) = chkBBPProcess
                    moTrans(3) = txtDescription
                    moTrans(4) = mmdtStartDate
                    moTrans(5) = mmdtEndDate
                    moTrans(6) = cboStartTime
                    moTrans(7) = cboEndTime
                End With

                iRetVal = gcMisc.Process(gcOdbc.DBSetMaxLengths(moTrans, mcTrans, iTimeStamp))
            Case "Select"
                With mcTrans
                    .Init()

                    .Trans = "SELECT"
                    .Table = "practice_holidays"
                    .Columns = "appt_process_ind, bbp_process_ind, description, " & gcOdbc.GetDBConvert("start_datetime", "varchar(8)", "YYYYMMDD") & ", " _
                                & gcOdbc.GetDBConvert("end_datetime", "varchar(8)", "YYYYMMDD") & " , "

                    If gcOdbc.DBMS = DBMSList.mmOracle Then
                        .Columns = .Columns & "to_char(start_datetime, 'HH24') || to_char(start_datetime, 'MI'), to_char(end_datetime, 'HH24') || to_char(end_datetime, 'MI') "
                    Else
                        .Columns = .Columns & "right('0' + datename(hh, start_datetime), 2) + right('0' + datename(mi, start_datetime), 2), " _
                                            & "right('0' + datename(hh, end_datetime), 2) + right('0' + datename(mi, end_datetime), 2) "
                    End If

                    .Where = "where practice_id = '" & gcMisc.PracticeID & "' and holiday_id = '" & msHolidayID & "'"
                    moTrans(1) = chkApptProcess
                    moTrans(2) = chkBBPProcess
                    moTrans(3) = txtDescription
                    moTrans(4) = mmdtStartDate
                    moTrans(5) = mmdtEndDate
                    moTrans(6) = cboStartTime
                    moTrans(7) = cboEndTime
                    ' Only the two date columns are marked for date formatting before their values
                    ' reach the date controls.
                    .FormatCol(4) = TransTypeFormat.FormatDate
                    .FormatCol(5) = TransTypeFormat.FormatDate

                End With

                ' DBTransSingle reads the single row into the controls in moTrans order.
                iRetVal = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, iTimeStamp))

            ' Insert creates the holiday ID with CreateGUID. msHolidayID is not set to that value.
            Case "Insert"
                ReDim aSQL(1)

                aSQL(1) = New MITAREXTransTSType
                ' Quotes in the description are escaped with DBCheckSingleQuotes. The date and
                ' time values follow, built per DBMS.
                aSQL(1).Sql = "INSERT INTO practice_holidays(practice_id, holiday_id, description, start_datetime, end_datetime, " & _
                            "appt_process_ind, bbp_process_ind,created_by,create_timestamp,modified_by,modify_timestamp, row_timestamp) " & _
                "values ('" & gcMisc.PracticeID & "','" & gcOdbc.CreateGUID() & "', '" & gcOdbc.DBCheckSingleQuotes(txtDescription.Text) & "', "

                ' Each date and time is formatted with FormatDateTime and has an M appended, so if
                ' DBFormat ends the value with A or P, the result reads AM or PM. Oracle's to_date
                ' mask takes that same last letter. A value ending in 09:00 AM is therefore parsed
                ' with MM/DD/YYYY HH12:MI AM.
                If gcOdbc.DBMS = DBMSList.mmOracle Then
                    aSQL(1).Sql = aSQL(1).Sql & "to_date('" & gcOdbc.DBFormat(mmdtStartDate.Text & " " & cboStartTime.Text, TransTypeFormat.FormatDateTime, False) & "M" & "', 'MM/DD/YYYY HH12:MI " & Microsoft.VisualBasic.Right(gcOdbc.DBFormat(mmdtStartDate.Text & " " & cboStartTime.Text, TransTypeFormat.FormatDateTime, False), 1) _
                                & "M'), " _
                                & "to_date('" & gcOdbc.DBFormat(mmdtEndDate.Text & " " & cboEndTime.Text, TransTypeFormat.FormatDateTime, False) & "M" & "', 'MM/DD/YYYY HH12:MI " & Microsoft.VisualBasic.Right(gcOdbc.DBFormat(mmdtEndDate.Text & " " & cboEndTime.Text, TransTypeFormat.FormatDateTime, False), 1) _
                                & "M'), " _
                                & "'" & IIf(chkApptProcess.CheckState <> System.Windows.Forms.CheckState.Unchecked, "Y", "N") & "', " _
                                & "'" & IIf(chkBBPProcess.CheckState <> System.Windows.Forms.CheckState.Unchecked, "Y", "N") & "', " _
                                & gcMisc.User & ", getdate(), " & gcMisc.User & ", getdate(),getdate()) "

                Else
                    ' SQL Server receives the same date and time text as quoted literals. Here
                    ' row_timestamp is null, while the Oracle branch sets it with getdate(). Any
                    ' check state other than Unchecked, Indeterminate included, is stored as Y.
                    aSQL(1).Sql = aSQL(1).Sql & "'" & gcOdbc.DBFormat(mmdtStartDate.Text & " " & cboStartTime.Text, TransTypeFormat.FormatDateTime, False) & "M" & "', " _
                                        & "'" & gcOdbc.DBFormat(mmdtEndDate.Text & " " & cboEndTime.Text, TransTypeFormat.FormatDateTime, False) & "M" & "', " _
                                        & "'" & IIf(chkApptProcess.CheckState <> System.Windows.Forms.CheckState.Unchecked, "Y", "N") & "', " _
                                        & "'" & IIf(chkBBPProcess.CheckState <> System.Windows.Forms.CheckState.Unchecked, "Y", "N") & "', " _
                                        & gcMisc.User & ", getdate(), " & gcMisc.User & ", getdate(),null) "
                End If

                ' aSQL is dimensioned 0 to 1 and only element 1 is filled, as in every
                ' DBExecManyTS call here.
                iRetVal = gcOdbc.DBExecManyTS(aSQL, False, False)

            Case "Update"
                ' An edit without a holiday ID writes nothing.
                If Not msHolidayID = vbNullString Then

                    If gcOdbc.DBMS = DBMSList.mmOracle Then
                        ReDim aSQL(1)
                        aSQL(1) = New MITAREXTransTSType
                        ' Oracle path: a single literal UPDATE keyed by practice and holiday ID.
                        ' It uses the same date conversion and Y/N rules as Insert.
                        aSQL(1).Sql = "UPDATE practice_holidays set description = '" & gcOdbc.DBCheckSingleQuotes(txtDescription.Text) & "', " _
                            & "start_datetime = to_date('" & gcOdbc.DBFormat(mmdtStartDate.Text & " " & cboStartTime.Text, TransTypeFormat.FormatDateTime, False) & "M" & "', 'MM/DD/YYYY HH12:MI " & Microsoft.VisualBasic.Right(gcOdbc.DBFormat(mmdtStartDate.Text & " " & cboStartTime.Text, TransTypeFormat.FormatDateTime, False), 1) & "M'), " _
                            & "end_datetime = to_date('" & gcOdbc.DBFormat(mmdtEndDate.Text & " " & cboEndTime.Text, TransTypeFormat.FormatDateTime, False) & "M" & "', 'MM/DD/YYYY HH12:MI " & Microsoft.VisualBasic.Right(gcOdbc.DBFormat(mmdtEndDate.Text & " " & cboEndTime.Text, TransTypeFormat.FormatDateTime, False), 1) & "M'), " _
                            & "appt_process_ind = '" & IIf(chkApptProcess.CheckState <> System.Windows.Forms.CheckState.Unchecked, "Y", "N") & "', " _
                            & "bbp_process_ind = '" & IIf(chkBBPProcess.CheckState <> System.Windows.Forms.CheckState.Unchecked, "Y", "N") & "', " _
                            & "modified_by = " & gcMisc.User & ", " _
                            & "modify_timestamp = getdate(), " _
                            & "row_timestamp =  getdate() " _
                            & "where practice_id = '" & gcMisc.PracticeID & "' and holiday_id = '" & msHolidayID & "'"
                        iRetVal = gcOdbc.DBExecManyTS(aSQL, False, False)
                    Else
                        'SQL Server
                        With mcTrans
                            .Init()
                            ' SQL Server path: the update is described in mcTrans. Vars 1 to 5
                            ' must follow the order of VarColumns.
                            .Trans = "update"
                            .Table = "practice_holidays"
                            .VarColumns = "description, start_datetime, end_datetime, appt_process_ind, bbp_process_ind"
                            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and holiday_id = '" & msHolidayID & "'"
                            .Signature = SignatureFormat.mmSig
                            .Vars(1) = txtDescription.Text
                            ' This is the same FormatDateTime text with M appended as in Insert.
                            .Vars(2) = gcOdbc.DBFormat(mmdtStartDate.Text & " " & cboStartTime.Text, TransTypeFormat.FormatDateTime, False) & "M"
                            .Vars(3) = gcOdbc.DBFormat(mmdtEndDate.Text & " " & cboEndTime.Text, TransTypeFormat.FormatDateTime, False) & "M"
                            If chkApptProcess.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
                                .Vars(4) = "Y"
                            Else
                                .Vars(4) = "N"
                            End If
                            If chkBBPProcess.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
                                .Vars(5) = "Y"
                            Else
                                .Vars(5) = "N"
                            End If
                        End With
                        iRetVal = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, iTimeStamp))
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Keeps the end date from lagging the start. When the end date is blank, or earlier than the
    ''' new start, it is copied from the start date. Example: the end is set first and the start is
    ''' then moved two days past it, so the end takes the start value. IsDate guards both CDate
    ''' calls.
    ''' </summary>
    Private Sub mmdtStartDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mmdtStartDate.Change
        mbDirty = True

        If (mmdtEndDate.RawData = vbNullString) OrElse (IsDate(mmdtStartDate.Text) AndAlso IsDate(mmdtEndDate.Text) AndAlso CDate(mmdtEndDate.Text) < CDate(mmdtStartDate.Text)) Then
            mmdtEndDate.Text = mmdtStartDate.Text
        End If

    End Sub

    Private Sub mmdtEndDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mmdtEndDate.Change
        mbDirty = True
    End Sub

    Private Sub cboStartTime_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboStartTime.Change
        mbDirty = True
    End Sub

    Private Sub cboEndTime_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEndTime.Change
        mbDirty = True
    End Sub

    Private Sub txtDescription_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDescription.Change
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Rebuilds masResources and msResourceList from the selected cboResource items, skipping the
    ''' All entry. Each ID is the field StringParse takes from the item's TagVariant, split on tabs.
    ''' The IDs are then trimmed, blanks are dropped and the rest are joined: A, blank and B give
    ''' A,B, and removing the final comma leaves A,B.
    ''' </summary>
    Private Sub MMBuildResourceArray()
        Dim i, iDim As Short
        Dim sId As String

        Try
            ' Erase leaves the array Nothing, so a run with no selection does not reuse the IDs
            ' from the previous OK.
            Erase masResources
            msResourceList = vbNullString

            iDim = 0

            For i = 0 To cboResource.ListCount - 1
                If cboResource.ListItems(i).Text <> "All" Then
                    If cboResource.ListItems(i).Selected = True Then
                        ' The array grows by one per selected item, so its indexes run from 0 to
                        ' iDim - 1.
                        ReDim Preserve masResources(iDim)
                        masResources(iDim) = gcMisc.StringParse(cboResource.ListItems(i).TagVariant, vbTab, 1, 1)

                        iDim = iDim + 1
                    End If
                End If
            Next i

            ' This is skipped when nothing was selected, because Erase left the array Nothing and
            ' msResourceList stays empty, which stops the template rewrite.
            If Not masResources Is Nothing Then
                For i = 0 To UBound(masResources)
                    sId = VB.Trim(masResources(i))
                    If sId <> vbNullString Then
                        msResourceList = msResourceList & sId & ","
                    End If
                Next i
            End If

            If Not msResourceList = vbNullString Then
                msResourceList = VB.Left(msResourceList, Len(msResourceList) - 1)
            End If

        Catch ex As Exception
            ' Errors are reported, and the lists keep whatever was built before the failure.
            mcMisc.MMErrorMsg(Err, TypeName(Me), "MMBuildResourceArray")
        End Try
    End Sub

    Private Sub cboCategory_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCategory.ClickEvent
        mbDirty = True
    End Sub

    Private Sub cboCategory_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCategory.Change
        mbDirty = True
    End Sub

    Private Sub cboResource_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboResource.ClickEvent
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Only the Down arrow counts as an edit here.
    ''' </summary>
    Private Sub cboResource_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboResource.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            mbDirty = True
        End If
    End Sub

    Private Sub cboResource_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboResource.Change
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Rewrites the schedule templates of each selected resource for the holiday span. For each
    ''' week row overlapping the span, it copies the template into a new exception template and
    ''' points that resource's week at the copy. Then, day by day, it splits slots that straddle the
    ''' holiday start or end time and sets the holiday category on the covered slots. When task
    ''' action 101 is in use, it also hands affected appointments to the bump-list routine. Any
    ''' error jumps to LocalError.
    ''' </summary>
    Private Sub CreateTemplateExceptionsForHoliday()
        Dim lTaskAction As New Tasks.Action.MITAREXTaskAction(gcMisc, gcOdbc)
        Dim icbo As New Scheduling.Misc.MITAREXSchedulingMisc(gcMisc, gcOdbc, gcPlaybook)
        Dim aSQL() As MITAREXTransTSType
        Dim aSQLAppts(,) As String
        Dim aSQLTemplates(,) As String
        Dim aSQLMembers(,) As String
        Dim aSQLLocations(,) As String
        Dim aSQLExceptions(,) As String
        Dim aSQLMoves(,) As String
        Dim iMaxRowsMembers As Short
        Dim iNumRowsMembers As Integer
        Dim iMaxRowsAppts As Short
        Dim iNumRowsAppts As Integer
        Dim iMaxRowsTemplates As Short
        Dim iNumRowsTemplates As Integer
        Dim iMaxRowsExceptions As Short
        Dim iNumRowsExceptions As Integer
        Dim iMaxRowMoves As Short
        Dim iNumRowMoves As Integer
        Dim i, j, iRetVal As Short
        Dim SQL As String
        Dim dApptExcId, dApptExcStartDate, dTemplateID, dNewTemplateID, dCategoryID As String
        Dim sBumpStartTime, sApptStartTime, sBumpEndTime, sApptEndTime As String
        Dim sExiID As String
        Dim bDirty As Boolean
        Dim iY As Short
        Dim iNumWeeks As Short

        dCategoryID = ""
        dTemplateID = ""
        dNewTemplateID = ""
        dApptExcId = ""
        SQL = ""
        sExiID = ""
        dApptExcStartDate = ""
        sApptStartTime = ""
        sApptEndTime = ""
        sBumpStartTime = ""
        sBumpEndTime = ""

        On Error GoTo LocalError
        Erase aSQLTemplates
        Erase aSQLExceptions
        Erase aSQLLocations
        Erase aSQLMoves
        Erase aSQLMembers
        Erase aSQLAppts
        ' Column 1 of each time combo gives the values that are compared as strings against
        ' begintime and endtime below.
        sApptStartTime = gcMisc.MMGetCurrentComboValue(cboStartTime, 1, cboStartTime.ListIndex)
        sApptEndTime = gcMisc.MMGetCurrentComboValue(cboEndTime, 1, cboEndTime.ListIndex)

        ' If either date is before today, the whole rewrite stops. The comparison uses DBFormat
        ' date strings.
        If gcOdbc.DBFormat(mmdtStartDate.Text, TransTypeFormat.FormatDate, False) < gcOdbc.DBFormat(VB6.Format(Now, "mm/dd/yyyy"), TransTypeFormat.FormatDate, False) _
            Or gcOdbc.DBFormat(mmdtEndDate.Text, TransTypeFormat.FormatDate, False) < gcOdbc.DBFormat(VB6.Format(Now, "mm/dd/yyyy"), TransTypeFormat.FormatDate, False) Then
            Exit Sub
        End If
        ' This decides, once for the whole run, whether affected appointments get bump-list tasks.
        If lTaskAction.IsTaskActionInUse(101) Then
            bDirty = True
        End If
        For i = 0 To UBound(masResources)
            ' Blank entries left in masResources are skipped.
            If masResources(i) = vbNullString Then Continue For

            With mcTrans
                .Init()
                .Trans = "select"
                .Table = "resource_templates"
                .Columns = "appt_template_id, week_start_date, week_end_date"
                ' Selects this resource's week rows that touch the span: weeks inside it, weeks
                ' straddling the start or end date, weeks enclosing it, and weeks starting on the
                ' start date. The columns come back as 1 template ID, 2 week start and 3 week end.
                .Where = "where   (            (week_start_date >= '" & gcOdbc.DBFormat(mmdtStartDate.Text, TransTypeFormat.FormatDate, False) & "' and week_end_date <= '" & gcOdbc.DBFormat(mmdtEndDate.Text, TransTypeFormat.FormatDate, False) & "')            or (week_start_date < '" & gcOdbc.DBFormat(mmdtStartDate.Text, TransTypeFormat.FormatDate, False) & "' and week_end_date > '" & gcOdbc.DBFormat(mmdtStartDate.Text, TransTypeFormat.FormatDate, False) & "')            or (week_start_date < '" & gcOdbc.DBFormat(mmdtEndDate.Text, TransTypeFormat.FormatDate, False) & "' and week_end_date > '" & gcOdbc.DBFormat(mmdtEndDate.Text, TransTypeFormat.FormatDate, False) & "')            or (week_start_date < '" & gcOdbc.DBFormat(mmdtStartDate.Text, TransTypeFormat.FormatDate, False) & "' and week_end_date > '" & gcOdbc.DBFormat(mmdtEndDate.Text, TransTypeFormat.FormatDate, False) & "')            or (week_start_date = '" & gcOdbc.DBFormat(mmdtStartDate.Text, TransTypeFormat.FormatDate, False) & "')            ) and     practice_id = '" & gcMisc.PracticeID & "' and     resource_id = '" & masResources(i) & "' "
                .OrderBy = "order by week_start_date"
            End With

            ' DBLoadArray fills a 1-based (column, row) array, and iNumRowsTemplates drives the
            ' loop below.
            iRetVal = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, aSQLTemplates, iMaxRowsTemplates, iNumRowsTemplates, Nothing))

            For j = 1 To CShort(iNumRowsTemplates)
                dTemplateID = gcOdbc.DBCheckSingleQuotes(VB.Trim(aSQLTemplates(1, j)))
                ' A fresh ID for the copy is made for every week row, even when the template row
                ' is not found.
                dNewTemplateID = gcOdbc.CreateGUID()

                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "appt_templates"
                    .Columns = "template, daily_template_ind, interval, exception_ind, color_code"
                    .Where = "where practice_id = '" & gcMisc.PracticeID & "' and appt_template_id = '" & dTemplateID & "'  and delete_ind = 'N'"
                End With
                ' The columns are 1 template name, 2 daily indicator, 3 interval, 4 exception
                ' indicator and 5 color. Only row 1 is used.
                iRetVal = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, aSQLExceptions, iMaxRowsExceptions, iNumRowsExceptions, Nothing))

                If CInt(iNumRowsExceptions) > 0 Then
                    ' A template that is already an exception keeps its name. Any other gets up to
                    ' its first 24 characters plus ' - Exc', so Standard becomes Standard - Exc.
                    If VB.Trim(aSQLExceptions(4, 1)) = "Y" Then
                        dApptExcId = VB.Trim(aSQLExceptions(1, 1))
                    Else
                        dApptExcId = (Microsoft.VisualBasic.Mid(VB.Trim(aSQLExceptions(1, 1)), 1, 24)) & " - Exc"
                    End If
                    dApptExcId = gcOdbc.DBCheckSingleQuotes(dApptExcId)

                    With mcTrans
                        .Init()
                        .Trans = "select"
                        .Table = "appt_templates"
                        ' The next sequence number for that name is the highest seq_nbr plus 1, or
                        ' 1 when none exist yet.
                        .Columns = "isnull(max(seq_nbr), 0) + 1"
                        .Where = "where practice_id = '" & gcMisc.PracticeID & "' and template = '" & dApptExcId & "' "
                    End With
                    iRetVal = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, aSQLMoves, iMaxRowMoves, iNumRowMoves, Nothing))

                    If iNumRowMoves > 0 Then sExiID = VB.Trim(aSQLMoves(1, 1))

                    ReDim aSQL(1)
                    aSQL(1) = New MITAREXTransTSType
                    ' The copy keeps the color, daily indicator and interval, is flagged as an
                    ' exception, and records the holiday description in its notes.
                    SQL = "Insert into appt_templates (practice_id, appt_template_id, template, color_code, exception_ind, seq_nbr, " _
                            & "daily_template_ind, notes, interval, delete_ind) values ('" _
                            & gcMisc.PracticeID & "', '" & dNewTemplateID & "', '" & dApptExcId & "', '" & gcOdbc.DBCheckSingleQuotes(VB.Trim(aSQLExceptions(5, 1))) & "','Y', " & sExiID & ", '" _
                            & gcOdbc.DBCheckSingleQuotes(VB.Trim(aSQLExceptions(2, 1))) & "', 'Template Exception created by " & gcOdbc.DBCheckSingleQuotes(txtDescription.Text) & " Practice Holiday.', '" _
                            & gcOdbc.DBCheckSingleQuotes(VB.Trim(aSQLExceptions(3, 1))) & "', 'N' )"
                    aSQL(1).Sql = SQL
                    aSQL(1).Signature = SignatureFormat.mmSig
                    iRetVal = gcMisc.Process(gcOdbc.DBExecManyTS(aSQL, False, False))

                    ReDim aSQL(1)
                    aSQL(1) = New MITAREXTransTSType
                    ' Copies every slot of the old template to the new ID.
                    SQL = "Insert into template_members (practice_id, appt_template_id, day, begintime, endtime, duration, " _
                    & "category_id, overbook_limit, created_by, create_timestamp, modified_by, modify_timestamp) " _
                    & "select tm2.practice_id, " _
                    & "'" & dNewTemplateID & "', " _
                    & "tm2.day, tm2.begintime, tm2.endtime, tm2.duration, tm2.category_id, tm2.overbook_limit, 0, getdate(), 0, getdate() " _
                    & "From template_members tm2 " _
                    & "where tm2.practice_id = '" & gcMisc.PracticeID & "' and " _
                    & "tm2.appt_template_id = '" & dTemplateID & "'; "
                    aSQL(1).Sql = SQL

                    iRetVal = gcMisc.Process(gcOdbc.DBExecManyTS(aSQL, False, False))

                    ReDim aSQL(1)
                    aSQL(1) = New MITAREXTransTSType
                    ' Copies every location row of the old template to the new ID in the same way.
                    SQL = "Insert into template_locations (practice_id, appt_template_id, day, begintime, endtime, duration, " _
                   & "location_id, created_by, create_timestamp, modified_by, modify_timestamp) " _
                   & "select tl2.practice_id, " _
                   & "'" & dNewTemplateID & "', " _
                   & "tl2.day, tl2.begintime, tl2.endtime, tl2.duration, tl2.location_id, 0, getdate(), 0, getdate() " _
                   & "From template_locations tl2 " _
                   & "where tl2.practice_id = '" & gcMisc.PracticeID & "' and " _
                   & "tl2.appt_template_id = '" & dTemplateID & "' "
                    aSQL(1).Sql = SQL
                    iRetVal = gcMisc.Process(gcOdbc.DBExecManyTS(aSQL, False, False))
                    ReDim aSQL(1)
                    aSQL(1) = New MITAREXTransTSType
                    ' Repoints only this resource's row for this exact week, so other weeks or
                    ' resources sharing the old template keep it unchanged. The date-based queries
                    ' below then find the copy.
                    aSQL(1).Sql = "update resource_templates set appt_template_id = '" & dNewTemplateID & "' " _
                                    & "where practice_id = '" & gcMisc.PracticeID & "' and " _
                                    & "appt_template_id  = '" & dTemplateID & "' and week_start_date = '" & gcOdbc.DBCheckSingleQuotes(aSQLTemplates(2, j)) _
                                    & "' and week_end_date = '" & gcOdbc.DBCheckSingleQuotes(aSQLTemplates(3, j)) & "' and resource_id = '" & gcOdbc.DBCheckSingleQuotes(masResources(i)) & "' "

                    iRetVal = gcMisc.Process(gcOdbc.DBExecManyTS(aSQL, False, False))

                End If

                ' Without a template row, there is nothing to adjust for this week.
                If CInt(iNumRowsExceptions) = 0 Then Continue For

                ' A daily template is handled in one pass starting from its week start date. Any
                ' other template walks each day of the holiday, start and end included: a start
                ' and end three days apart give 4 passes.
                If VB.Trim(aSQLExceptions(2, 1)) = "Y" Then
                    iNumWeeks = 1
                    dApptExcStartDate = gcOdbc.DBFormat(VB.Trim(aSQLTemplates(2, j)), TransTypeFormat.FormatDate, True)
                Else
                    iNumWeeks = DateDiff(DateInterval.Day, CDate(mmdtStartDate.Text), CDate(mmdtEndDate.Text), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    dApptExcStartDate = mmdtStartDate.Text
                End If
                ' Loop within date range
                For iY = 1 To iNumWeeks
                    ' Get Next Appt.
                    If iY = 1 And dApptExcStartDate = mmdtStartDate.Text Then
                        ' On the first day, this finds the slot of this resource's template for
                        ' that date that straddles the holiday start time. Non-daily templates
                        ' must also match the weekday number of the date: Oracle uses 'D' and SQL
                        ' Server uses datepart(dw).
                        With mcTrans
                            .Init()
                            .Trans = "select"
                            .Columns = "tm.practice_id, tm.appt_template_id, tm.day, tm.begintime, tm.endtime, tm.duration, tm.category_id, overbook_limit "
                            .Table = "template_members tm, resource_templates rt"
                            .Where = "where   rt.practice_id = '" & gcMisc.PracticeID & "' and     rt.resource_id = '" & masResources(i) & "' " _
                            & "and     '" & gcOdbc.DBFormat(dApptExcStartDate, TransTypeFormat.FormatDate, False) & "' between rt.week_start_date and rt.week_end_date " _
                            & "and     rt.practice_id = tm.practice_id " _
                            & "and     rt.appt_template_id = tm.appt_template_id " _
                            & "and     tm.begintime < '" & sApptStartTime & "' and tm.endtime > '" & sApptStartTime & "' "

                            If Not VB.Trim(aSQLExceptions(2, 1)) = "Y" Then
                                If gcOdbc.DBMS = DBMSList.mmOracle Then
                                    .Where = .Where & "and tm.day = TO_CHAR(to_date('" & dApptExcStartDate & "', 'MM/DD/YYYY'), 'D')  "
                                Else
                                    .Where = .Where & "and tm.day = datepart(dw, '" & dApptExcStartDate & "')  "
                                End If
                            End If

                        End With

                        iRetVal = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, aSQLMembers, iMaxRowsMembers, iNumRowsMembers, Nothing))

                        'If the next appt (HOLIDAY) conflicts with a template exception,do the following:
                        'You can see from this statement that category id is not a component.  This is because we want the holiday
                        'category id to replace any category id in the template when the holiday date and time conflict with a template

                        If iNumRowsMembers = 1 Then
                            ' Exactly one straddling slot is split at the start time. Example: a
                            ' 0800 to 1200 slot of 240 with a 1000 start, if ComputeTimeDifference
                            ' gives 120 minutes, becomes 0800 to 1000 of 120. The insert then adds
                            ' 1000 to 1200 of 120.
                            ReDim aSQL(1)
                            aSQL(1) = New MITAREXTransTSType
                            ' The update repeats the select's conditions inside exists, so it
                            ' changes the same slot that the select found.
                            aSQL(1).Sql = "Update   template_members set " _
                                & "endtime = '" & sApptStartTime & "', " _
                                & "duration = " & CShort(VB.Trim(aSQLMembers(6, 1))) - CShort(gcMisc.ComputeTimeDifference(sApptStartTime, VB.Trim(aSQLMembers(5, 1)))) _
                                & " where exists (select 1 " _
                                & "              from    resource_templates rt " _
                                & "              where   rt.practice_id = '" & gcMisc.PracticeID & "' " _
                                & "              and     rt.resource_id = '" & masResources(i) & "' " _
                                & "              and     '" & gcOdbc.DBFormat(dApptExcStartDate, TransTypeFormat.FormatDate, False) & "' between rt.week_start_date and rt.week_end_date " _
                                & "              and     rt.practice_id = template_members.practice_id " _
                                & "              and     rt.appt_template_id = template_members.appt_template_id " _
                                & "              and     template_members.begintime < '" & sApptStartTime & "' and template_members.endtime > '" & sApptStartTime & "' "
                            If Not VB.Trim(aSQLExceptions(2, 1)) = "Y" Then
                                If gcOdbc.DBMS = DBMSList.mmOracle Then
                                    aSQL(1).Sql = aSQL(1).Sql & "and template_members.day = TO_CHAR(to_date('" & dApptExcStartDate & "', 'MM/DD/YYYY'), 'D')  "
                                Else
                                    aSQL(1).Sql = aSQL(1).Sql & "and template_members.day = datepart(dw, '" & dApptExcStartDate & "')  "
                                End If
                            End If

                            aSQL(1).Sql = aSQL(1).Sql & ")"
                            iRetVal = gcMisc.Process(gcOdbc.DBExecManyTS(aSQL, False, False))
                            ReDim aSQL(1)
                            aSQL(1) = New MITAREXTransTSType
                            ' The second half reuses the found slot's practice, template, day,
                            ' category and overbook limit. It runs from the holiday start time to
                            ' the old end time.
                            SQL = "Insert into template_members (practice_id, appt_template_id, day, begintime, endtime, duration, " _
                            & "category_id, overbook_limit, created_by, create_timestamp, modified_by, modify_timestamp) " _
                            & "values ('" _
                            & gcOdbc.DBCheckSingleQuotes(aSQLMembers(1, 1)) & "', '" _
                            & gcOdbc.DBCheckSingleQuotes(aSQLMembers(2, 1)) & "', " _
                            & aSQLMembers(3, 1) & ", '" _
                            & sApptStartTime & "', '" _
                            & gcOdbc.DBCheckSingleQuotes(aSQLMembers(5, 1)) & "', " _
                            & CShort(gcMisc.ComputeTimeDifference(sApptStartTime, VB.Trim(aSQLMembers(5, 1)))) & ", '" _
                            & gcOdbc.DBCheckSingleQuotes(aSQLMembers(7, 1)) & "', " _
                            & aSQLMembers(8, 1) & ", 0, getdate(), 0, getdate())"
                            aSQL(1).Sql = SQL
                            iRetVal = gcMisc.Process(gcOdbc.DBExecManyTS(aSQL, False, False))
                        End If
                    End If
                    ' Get Next Appt.
                    If iY = iNumWeeks And dApptExcStartDate = mmdtEndDate.Text Then

                        ' On the last day, the same split is done at the holiday end time. Slots
                        ' ending at 2400 are left out of the search.
                        With mcTrans
                            .Init()
                            .Trans = "select"
                            .Columns = "tm.practice_id, tm.appt_template_id, tm.day, tm.begintime, tm.endtime, tm.duration, tm.category_id, overbook_limit "
                            .Table = "template_members tm, resource_templates rt"
                            .Where = "where   rt.practice_id = '" & gcMisc.PracticeID & "' and     rt.resource_id = '" & masResources(i) & "' " _
                            & "and     '" & gcOdbc.DBFormat(dApptExcStartDate, TransTypeFormat.FormatDate, False) & "' between rt.week_start_date and rt.week_end_date " _
                            & "and     rt.practice_id = tm.practice_id " _
                            & "and     rt.appt_template_id = tm.appt_template_id " _
                            & "and     tm.begintime < '" & sApptEndTime & "' and tm.endtime > '" & sApptEndTime & "' and tm.endtime <> '2400' "

                            If VB.Trim(aSQLExceptions(2, 1)) <> "Y" Then
                                If gcOdbc.DBMS = DBMSList.mmOracle Then
                                    .Where = .Where & "and tm.day = TO_CHAR(to_date('" & dApptExcStartDate & "', 'MM/DD/YYYY'), 'D')  "
                                Else
                                    .Where = .Where & "and tm.day = datepart(dw, '" & dApptExcStartDate & "')  "
                                End If
                            End If

                        End With

                        iRetVal = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, aSQLMembers, iMaxRowsMembers, iNumRowsMembers, Nothing))
                        ' As on the first day, the earlier part is shortened to end at the holiday
                        ' end time, and the rest is inserted from that time to the old end.
                        If iNumRowsMembers = 1 Then

                            ReDim aSQL(1)
                            aSQL(1) = New MITAREXTransTSType
                            aSQL(1).Sql = "Update   template_members set " _
                                & "endtime = '" & sApptEndTime & "', " _
                                & "duration = " & CShort(VB.Trim(aSQLMembers(6, 1))) - CShort(gcMisc.ComputeTimeDifference(sApptEndTime, VB.Trim(aSQLMembers(5, 1)))) _
                                & " where exists (select 1 " _
                                & "              from    resource_templates rt " _
                                & "              where   rt.practice_id = '" & gcMisc.PracticeID & "' " _
                                & "              and     rt.resource_id = '" & masResources(i) & "' " _
                                & "              and     '" & gcOdbc.DBFormat(dApptExcStartDate, TransTypeFormat.FormatDate, False) & "' between rt.week_start_date and rt.week_end_date " _
                                & "              and     rt.practice_id = template_members.practice_id " _
                                & "              and     rt.appt_template_id = template_members.appt_template_id " _
                                & "              and     template_members.begintime < '" & sApptEndTime & "' and template_members.endtime > '" & sApptEndTime & "' "

                            If Not VB.Trim(aSQLExceptions(2, 1)) = "Y" Then
                                If gcOdbc.DBMS = DBMSList.mmOracle Then
                                    aSQL(1).Sql = aSQL(1).Sql & "and template_members.day = TO_CHAR(to_date('" & dApptExcStartDate & "', 'MM/DD/YYYY'), 'D')  "
                                Else
                                    aSQL(1).Sql = aSQL(1).Sql & "and template_members.day = datepart(dw, '" & dApptExcStartDate & "')  "
                                End If
                            End If
                            aSQL(1).Sql = aSQL(1).Sql & ")"
                            iRetVal = gcMisc.Process(gcOdbc.DBExecManyTS(aSQL, False, False))
                            ReDim aSQL(1)
                            aSQL(1) = New MITAREXTransTSType
                            SQL = "Insert into template_members (practice_id, appt_template_id, day, begintime, endtime, duration, " _
                            & "category_id, overbook_limit, created_by, create_timestamp, modified_by, modify_timestamp) " _
                            & "values ('" _
                            & gcOdbc.DBCheckSingleQuotes(aSQLMembers(1, 1)) & "', '" _
                            & gcOdbc.DBCheckSingleQuotes(aSQLMembers(2, 1)) & "', " _
                            & aSQLMembers(3, 1) & ", '" _
                            & sApptEndTime & "', '" _
                            & gcOdbc.DBCheckSingleQuotes(aSQLMembers(5, 1)) & "', " _
                            & CShort(gcMisc.ComputeTimeDifference(sApptEndTime, VB.Trim(aSQLMembers(5, 1)))) & ", '" _
                            & gcOdbc.DBCheckSingleQuotes(aSQLMembers(7, 1)) & "', " _
                            & aSQLMembers(8, 1) & ", 0, getdate(), 0, getdate())"
                            aSQL(1).Sql = SQL
                            iRetVal = gcMisc.Process(gcOdbc.DBExecManyTS(aSQL, False, False))
                        End If
                    End If

                    ' Sets the holiday category on the copied template's slots for this date, and
                    ' for its weekday on non-daily templates. Splitting first puts slot edges on
                    ' the holiday times, so the time filters below pick exactly the covered slots.
                    ReDim aSQL(1)
                    aSQL(1) = New MITAREXTransTSType
                    ' An empty category goes through the FormatInt path unquoted. Any other
                    ' category is quoted.
                    If msCategoryID = vbNullString Then
                        aSQL(1).Sql = "Update template_members set category_id = " & gcOdbc.DBFormat(msCategoryID, TransTypeFormat.FormatInt, False) & " "
                    Else
                        aSQL(1).Sql = "Update template_members set category_id = '" & gcOdbc.DBCheckSingleQuotes(msCategoryID) & "' "
                    End If

                    aSQL(1).Sql = aSQL(1).Sql & "where exists (select 1 " _
                        & "from    resource_templates rt " _
                        & "where   rt.practice_id = '" & gcMisc.PracticeID & "' " _
                        & "and     rt.resource_id = '" & masResources(i) & "' " _
                        & "and     rt.appt_template_id = '" & dNewTemplateID & "' " _
                        & "and     '" & gcOdbc.DBFormat(dApptExcStartDate, TransTypeFormat.FormatDate, False) & "' between rt.week_start_date and rt.week_end_date " _
                        & "and     rt.practice_id = template_members.practice_id " _
                        & "and     rt.appt_template_id = template_members.appt_template_id "

                    If Not VB.Trim(aSQLExceptions(2, 1)) = "Y" Then
                        If gcOdbc.DBMS = DBMSList.mmOracle Then
                            aSQL(1).Sql = aSQL(1).Sql & "and template_members.day = TO_CHAR(to_date('" & dApptExcStartDate & "', 'MM/DD/YYYY'), 'D')  "
                        Else
                            aSQL(1).Sql = aSQL(1).Sql & "and template_members.day = datepart(dw, '" & dApptExcStartDate & "')  "
                        End If
                    End If

                    ' Time filters work as follows. The first day of a multi-day holiday takes
                    ' slots from the start time on. Its last day takes slots beginning before the
                    ' end time. A one-day holiday, or a daily template's single pass, takes slots
                    ' beginning from the start up to before the end. Middle days take the whole
                    ' day.
                    If dApptExcStartDate = mmdtStartDate.Text And Not mmdtStartDate.Text = mmdtEndDate.Text Then
                        aSQL(1).Sql = aSQL(1).Sql & "and     (template_members.begintime >= '" & sApptStartTime & "'" _
                                                            & " or template_members.endtime > '" & sApptStartTime & "')"

                    ElseIf dApptExcStartDate = mmdtEndDate.Text And Not mmdtStartDate.Text = mmdtEndDate.Text Then

                        aSQL(1).Sql = aSQL(1).Sql & "and     (template_members.begintime < '" & sApptEndTime & "')"

                    Else

                        If iY = iNumWeeks Then
                            aSQL(1).Sql = aSQL(1).Sql & "and     (template_members.begintime >= '" & sApptStartTime & "'" _
                                                            & " and template_members.begintime < '" & sApptEndTime & "')"
                        End If

                    End If
                    aSQL(1).Sql = aSQL(1).Sql & ")"
                    iRetVal = gcMisc.Process(gcOdbc.DBExecManyTS(aSQL, False, False))

                    ' This step runs only when task action 101 was found in use.
                    If bDirty Then
                        With mcTrans
                            .Init()
                            .Trans = "select"
                            .Columns = "a.appt_id, a.event_id, a.location_id, a.appt_date, a.begintime, a.endtime, a.create_timestamp, a.person_id"
                            .Table = "appointments a join appointment_members am on a.practice_id = am.practice_id and a.appt_id = am.appt_id and a.appt_date = am.appt_date and am.resource_id = '" & masResources(i) & "' "
                            ' Picks this resource's appointments on the date that are not
                            ' cancelled or deleted and have appt_type U. The first and last days
                            ' of a multi-day holiday filter by time as the slot update does. All
                            ' other days, one-day holidays included, take the whole date. The bump
                            ' window is set to match: start time to 2400, 0000 to end time, or
                            ' 0000 to 2400.
                            .Where = "where a.practice_id = '" & gcMisc.PracticeID & "' and (a.cancel_ind = 'N') and a.appt_type = 'U' and (a.delete_ind = 'N') " _
                                & "and a.appt_date = '" & gcOdbc.DBFormat(dApptExcStartDate, TransTypeFormat.FormatDate, False) & "' "

                            If dApptExcStartDate = mmdtStartDate.Text And Not mmdtStartDate.Text = mmdtEndDate.Text Then
                                .Where = .Where & "and     (a.begintime >= '" & sApptStartTime & "'" _
                                                        & " or a.endtime > '" & sApptStartTime & "')"
                                sBumpStartTime = sApptStartTime
                                sBumpEndTime = "2400"
                            ElseIf dApptExcStartDate = mmdtEndDate.Text And Not mmdtStartDate.Text = mmdtEndDate.Text Then
                                .Where = .Where & "and     (a.begintime < '" & sApptEndTime & "')"
                                sBumpStartTime = "0000"
                                sBumpEndTime = sApptEndTime
                            Else
                                sBumpStartTime = "0000"
                                sBumpEndTime = "2400"
                            End If

                            ' The rows are sorted by appointment date, begin time and end time,
                            ' which are select-list positions 4, 5 and 6.
                            .OrderBy = "order by 4, 5, 6"
                        End With

                        iRetVal = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, aSQLAppts, iMaxRowsAppts, iNumRowsAppts, Nothing))

                        'From Appointments
                        If iNumRowsAppts > 0 Then
                            ' Hands the appointments, the date, the bump window and the new
                            ' category to the scheduling helper.
                            icbo.AutoCreateBumplistTasksforCategoryChange(masResources(i), gcOdbc.DBFormat(dApptExcStartDate, TransTypeFormat.FormatDate, False), sBumpStartTime, sBumpEndTime, msCategoryID, aSQLAppts, Nothing)

                        End If
                    End If
                    ' Non-daily passes step one day forward, formatted mm/dd/yyyy. The equality
                    ' tests above against the date controls' text are string comparisons and match
                    ' only when that text uses the same form.
                    If VB.Trim(aSQLExceptions(2, 1)) = "N" Then dApptExcStartDate = VB6.Format(DateAdd(DateInterval.Day, 1, CDate(dApptExcStartDate)), "mm/dd/yyyy")
                Next

            Next

        Next

        aSQL = Nothing
        Exit Sub

LocalError:
        ' Reports the error with the method name. Work for the remaining resources, weeks and days
        ' is not done.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "CreateTemplateExceptionsForHoliday")
        aSQL = Nothing
    End Sub
End Class
