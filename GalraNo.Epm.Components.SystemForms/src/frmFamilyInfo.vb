' Edits one household's family size and income record for a date range and lists the sliding fee
' schedules attached to the person or encounter, with controls to reorder them and to open child
' verification dialogs. The caller sets the write-only properties (mode, IDs, dates), then calls
' Go, which shows the form modally, and afterwards reads ReturnCode. On load, FormatForm sets up
' the controls and, in open mode, fills them from the database through SQL("SELECT"); the dirty
' flag is then reset so that only user edits count. OK runs validation, an overlap query and then
' an INSERT or UPDATE, and closing with unsaved edits offers the same save path. Every query
' shares the single mcTrans object, which is re-initialized before each use.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.PopupMenu
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.Images

Friend Class frmFamilyInfo
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' Received in the constructor and passed unchanged to each frmSlidingFeeVerification this form
    ''' opens.
    ''' </summary>
    Private meSource As GalraNo.Epm.Components.Misc.SourceApplication

    ' Declare private variables

    ' Declare arrays for database call
    Private moTrans(7) As Object                'Holds data to pass to MMODBC
    ''' <summary>
    ''' Shared transaction description reused by every query on this form and by the who/when
    ''' lookup. Each user calls Init before setting its fields, so a step that skipped Init would
    ''' carry over the previous query's Where or columns.
    ''' </summary>
    Private mcTrans As New MITAREXTransType  'Odbc object used when passing values
    ''' <summary>
    ''' FormatForm replaces this instance with a reference to the lstSlidingFees control, so after
    ''' that both names address the same list.
    ''' </summary>
    Private mclstSlidingFees As New GalraNo.Epm.Components.ListBox.MITAREXListBox

    ' Database Constants
    Const ngEncounter As Short = 1
    Const ngPerson As Short = 2

    ''' <summary>
    ''' Compared only against mmModeOpen (2). Any other value, including the default 0, takes the
    ''' new-record paths in FormatForm and cmdOk_Click.
    ''' </summary>
    Dim myMode As Byte          'Holds mode (new or open)
    Dim msHOHPersonID As String = String.Empty
    Dim msEncID As String = String.Empty
    Dim msPersonID As String = String.Empty                 'Holds person ID for data call
    ''' <summary>
    ''' With the practice, the head of household and the record ID, msEffDate and msExpDate locate
    ''' the existing row in the select and update Where clauses. They also bound the encounter date
    ''' range in MMCheckForSlides.
    ''' </summary>
    Dim msEffDate As String = String.Empty           'Holds effective date for data call
    Dim msExpDate As String = String.Empty        'Holds expiration date for data call
    Dim mbDirty As Boolean      'Holds flag for when data in form has changed
    Dim miReturnCode As Short           'Holds return code for window closure (future use)
    Dim mbForceUnload As Boolean        'Holds flag to bypass prompt to save data
    Dim msPersonFamilyInfoID As String = String.Empty
    Private miNumCols As Short
    Private mlNumRows As Integer
    Private mbDisableSlidingFee As Boolean
    ''' <summary>
    ''' Set by the SQL error handler so that cmdOk_Click can stop before closing when the insert or
    ''' update raised an error.
    ''' </summary>
    Private mbSqlFailed As Boolean
    ''' <summary>
    ''' Releases the icon handle that Bitmap.GetHicon creates in the load handler, because the
    ''' garbage collector does not free that unmanaged handle.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    ' DIRTY READ - as stated above, if reading in a record into a form, the form gets marked dirty.
    ' if no changes are made, the form does not need to be saved and exited without prompting the user.
    ' this is an approach to cutting down on saves on the network

    ' Properties enable us to keep frmFamilyInfo and frmSlidingFeeverification closer in sync ...
    ' i.e. they can talk to each other more often thru procedures thanks to properties
    ' Here is a common method of declaring properties.
    ' All we need to do is declare that a new public variable is a Property not a member
    ' do not try to create a data member for a property
    Public WriteOnly Property DisableSlidingFee() As Boolean
        Set(ByVal Value As Boolean)
            ' Read in the load handler after the list is filled. True disables the sliding fee
            ' frame, the list and the menu button, so it must be set before Go.
            mbDisableSlidingFee = Value
        End Set
    End Property




    Public ReadOnly Property ReturnCode() As Short
        Get
            ' Holds 3006 after a cancel or a forced unload and 3011 after a successful save. On
            ' any other path it keeps its last value, which starts at 0.
            ReturnCode = miReturnCode
        End Get
    End Property

    ''' <summary>
    ''' Every family info query filters person_id on this head-of-household value, not on PersonID.
    ''' </summary>
    Public WriteOnly Property HOHPersonID() As String
        Set(ByVal Value As String)
            msHOHPersonID = Value
        End Set
    End Property
    ''' <summary>
    ''' Used to list person-level sliding fees and passed on to the verification dialogs.
    ''' </summary>
    Public WriteOnly Property PersonID() As String
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property
    ''' <summary>
    ''' When this is non-empty, the sliding fee list and the reorder updates use the encounter table
    ''' instead of the person table.
    ''' </summary>
    Public WriteOnly Property EncID() As String
        Set(ByVal Value As String)
            msEncID = Value
        End Set
    End Property
    Public WriteOnly Property EffDate() As String
        Set(ByVal Value As String)
            msEffDate = Value
        End Set
    End Property

    ''' <summary>
    ''' In open mode this is the key of the record being edited. The overlap check excludes it so
    ''' that a record does not conflict with itself.
    ''' </summary>
    Public Property PersonFamilyInfoId() As String
        Get
            PersonFamilyInfoId = msPersonFamilyInfoID
        End Get
        Set(ByVal value As String)
            msPersonFamilyInfoID = value
        End Set
    End Property
    Public WriteOnly Property ExpDate() As String
        Set(ByVal Value As String)
            msExpDate = Value
        End Set
    End Property
    Public WriteOnly Property Mode() As Byte
        Set(ByVal Value As Byte)
            myMode = Value
        End Set
    End Property

    ' =========================================================================================================================================================================
    ' MM properties for MODES
    ' mmModeNew --> new mode
    ' mmModeOpen --> open mode
    ' =========================================================================================================================================================================
    Public ReadOnly Property mmModeNew() As Byte
        Get
            ' FormatForm and cmdOk_Click only test for mmModeOpen, so new mode in practice means
            ' any value other than 2.
            mmModeNew = 1
        End Get
    End Property
    Public ReadOnly Property mmModeOpen() As Byte
        Get
            mmModeOpen = 2
        End Get
    End Property

    ' =========================================================================================================================================================================
    ' MM Properties to help with the DIRTY READ methodology 
    ' =========================================================================================================================================================================
    Public Property Dirty() As Boolean
        Get
            Dirty = mbDirty
        End Get
        Set(ByVal Value As Boolean)
            mbDirty = Value
        End Set
    End Property

    ''' <summary>
    ''' InitializeComponent must run first because it creates lstSlidingFees, which is wired to the
    ''' shared services straight after the references are stored.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oSecurity As MITAREXSecurity, ByVal oPlaybook As MITAREXPlayBook, ByVal oEventSettings As MITAREXEventSettings, ByVal eSource As SourceApplication)

        Me.InitializeComponent()
        mcMisc = oMisc
        mcODBC = oODBC
        mcSecurity = oSecurity
        mcPlaybook = oPlaybook
        mcEventSettings = oEventSettings
        meSource = eSource
        lstSlidingFees.MMMisc = mcMisc
        lstSlidingFees.MMODBC = mcODBC

    End Sub

    ''' <summary>
    ''' Doubles each single quote so that a value can sit between the quote marks of the hand-built
    ''' Where clauses; for example O'Hara becomes O''Hara.
    ''' </summary>
    Private Function SqlText(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        'Close form without saving changes
        miReturnCode = 3006      'Return 3006 = canceled form

        ' Close still goes through FormClosing, which prompts to save when the form is dirty; the
        ' return code is set first so the caller still sees it.
        Me.Close()
    End Sub

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim bCheckFirst As Boolean

        ' True is only forwarded to ValidateForm, and the income checks in ValidateData run
        ' whatever the flag is.
        bCheckFirst = True

        If Not ValidateData(bCheckFirst) Then 'Make sure that data in required fields exist
            Exit Sub
        End If

        ' An unchanged form is closed as a cancel (return 3006) instead of writing an identical
        ' row.
        If Not mbDirty Then 'Unless changes have been made...
            Call cmdCancel_Click(cmdCancel, New System.EventArgs()) 'close form & return to list
        ElseIf mcODBC.DBFormat(txtEffectiveDate.CtlText, TransTypeFormat.mmFormatDate, False) > mcODBC.DBFormat(txtExpirationDate.CtlText, TransTypeFormat.mmFormatDate, False) Then
            ' Both dates are compared as the strings DBFormat returns, and the test is strictly
            ' greater-than, so an effective date equal to the expiration date passes.
            Call mcMisc.ShowMessageBox("The effective date must be less than the expiration date.", MsgBoxStyle.Information, "")
            txtEffectiveDate.Focus()
        ElseIf MMCheckOverlappingDates() Then
            txtEffectiveDate.Focus()
        Else
            ' NGDuplicateCheck returns True when no other row of this household overlaps the
            ' entered range, so True means the save may go ahead.
            If NGDuplicateCheck() Then
                'Call ODBC to either update or insert an entry
                mbSqlFailed = False
                ' The mode decides between updating the loaded row and inserting a new one.
                ' mbSqlFailed is cleared just before, so a failure from an earlier attempt does
                ' not block this one.
                If myMode = mmModeOpen Then
                    Call SQL("UPDATE")
                Else
                    Call SQL("INSERT")
                End If
            Else
                mcMisc.ShowMessageBox("Overlapping dates not permitted", MsgBoxStyle.Information, "Overlapping Dates")
                Exit Sub
            End If

            ' SQL reports its own errors through its handler. On failure the form stays open and
            ' mbDirty stays True, which FormClosing relies on to cancel the close.
            If mbSqlFailed Then
                Exit Sub
            End If
            ' 3011 tells the caller that a row was written. mbDirty is cleared before Close so
            ' that FormClosing does not prompt again.
            miReturnCode = 3011
            mbDirty = False
            Me.Close() 'close form
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default  'Change mouse icon
    End Sub

    ''' <summary>
    ''' The four BETWEEN tests catch an entered start inside an existing range, an entered end
    ''' inside one, an existing start inside the entered range, and an existing end inside it.
    ''' Example: existing 01/01–06/30 against entered 06/01–12/31 matches the first test, lRows is
    ''' 1, and the result is False. Ranges that only share one boundary day also match, because
    ''' BETWEEN includes both ends. If the query raises an error, the handler reports it and the
    ''' function returns its default False, which cmdOk_Click shows as an overlap.
    ''' </summary>
    Private Function NGDuplicateCheck() As Boolean
        Dim iRC, iUbound As Short
        Dim lRows As Integer
        Dim sSQL(,) As String

        On Error GoTo ERROR_HANDLER
        sSQL = Nothing


        ' This returns a result if the start date, stop date or any date in between overlap with any other start, stop or any date in between
        With mcTrans

            .Init()
            .Trans = "SELECT"
            .Table = "practice_person_family_info"
            .Columns = "family_size_nbr, family_annual_income"
            .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and person_id = '" & _
             SqlText(msHOHPersonID) & "' " & _
             " and (('" & _
             mcODBC.DBFormat(txtEffectiveDate.CtlText, TransTypeFormat.mmFormatDate, False) & "' BETWEEN eff_date AND exp_date) " & _
             " OR ('" & mcODBC.DBFormat(txtExpirationDate.CtlText, TransTypeFormat.mmFormatDate, False) & "' BETWEEN eff_date AND exp_date) " & _
             " OR (eff_date BETWEEN '" & mcODBC.DBFormat(txtEffectiveDate.CtlText, TransTypeFormat.mmFormatDate, False) & _
             "' AND '" & mcODBC.DBFormat(txtExpirationDate.CtlText, TransTypeFormat.mmFormatDate, False) & "') " & _
             " OR (exp_date BETWEEN '" & mcODBC.DBFormat(txtEffectiveDate.Text, TransTypeFormat.mmFormatDate, False) & _
             "' AND '" & mcODBC.DBFormat(txtExpirationDate.CtlText, TransTypeFormat.mmFormatDate, False) & "')) "
            ' In open mode the edited record is excluded by its ID, so saving it again with its
            ' own dates does not count as an overlap.
            If (myMode = mmModeOpen) Then
                .Where = .Where & " and person_family_info_id != '" & SqlText(msPersonFamilyInfoID) & "' "
            End If

        End With
        ' Only the row count decides the result; the array contents are not read.
        iRC = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, sSQL, iUbound, lRows, Nothing))
        If lRows > 0 Then
            NGDuplicateCheck = False
        Else
            NGDuplicateCheck = True
        End If

CLEANUP:
        sSQL = Nothing
        Exit Function

ERROR_HANDLER:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "NGDuplicateCheck")
        GoTo CLEANUP
    End Function

    Private Sub SQL(ByRef sActivity As String)
        Dim dbIncome As Double = 0.0#
        Dim lbIncome As Long = 0
        Dim iRC As Short
        Dim cMultiplier As String

        On Error GoTo ERROR_HANDLER

        ' Income is annualized only for writes, so a select leaves both dbIncome and lbIncome at
        ' 0.
        If (sActivity = "INSERT") Or (sActivity = "UPDATE") Then
            ' The combo key (A, M or W, added in FormatForm) picks the multiplier. For example,
            ' 500 weekly gives 500 × 52 = 26,000 stored as family_annual_income, and 2,000 monthly
            ' gives 24,000.
            cMultiplier = cboIncomeCycle.ListItems(cboIncomeCycle.ListIndex).Key
            If (cMultiplier = "W") Then
                'Per QA Defect 1987 changed the DB calculation for annual income to do some validations.
                'Right now the DB calculation
                ' Does not perform this kind of validation. The DB calculation does not consider the possibility that the result could exceed numeric 19,4
                'This change just checks to validate for that scenario explicitly.
                If (txtIncome.Value * 52.0#) > 999999999999999.0# Then
                    ' Products above the threshold go into the Long lbIncome instead of the Double
                    ' dbIncome, and the insert and update choose between the two with IIf.
                    lbIncome = txtIncome.Value * 52.0#
                Else
                    dbIncome = (txtIncome.Value * 52.0#)
                End If
            ElseIf (cMultiplier = "M") Then
                If (txtIncome.Value * 12.0#) > 999999999999999.0# Then
                    lbIncome = txtIncome.Value * 12.0#
                Else
                    dbIncome = txtIncome.Value * 12.0#
                End If
            ElseIf (cMultiplier = "A") Then
                dbIncome = txtIncome.Value
            End If
        End If

        Select Case sActivity
            Case "INSERT"      'New record

                ' Values for Columns come from the controls in moTrans(1..7), and values for
                ' VarColumns come from .Vars(1..4), each in the same order as its column list. The
                ' new record's key comes from CreateGUID.
                With mcTrans
                    .Init()
                    .Trans = "insert"
                    .Table = "practice_person_family_info"
                    .Columns = "family_size_nbr, family_income, verify_date, eff_date, exp_date, family_income_interval,refused_to_report_ind "
                    .VarColumns = "practice_id, person_id, person_family_info_id, family_annual_income "
                    moTrans(1) = spnFamilySize
                    moTrans(2) = txtIncome
                    moTrans(3) = txtVerifyDate
                    moTrans(4) = txtEffectiveDate
                    moTrans(5) = txtExpirationDate
                    moTrans(6) = cboIncomeCycle
                    .Vars(1) = mcMisc.PracticeID
                    .Vars(2) = msHOHPersonID
                    .Vars(3) = mcODBC.CreateGUID()
                    ' IIf takes lbIncome only when dbIncome is 0. That happens in the
                    ' large-product branch, or for a zero income, where lbIncome is also 0.
                    .Vars(4) = IIf(dbIncome = 0, lbIncome, dbIncome)
                    ' FormatCol 1 to 5 format the first five Columns: an integer size, a money
                    ' income and three dates. The interval and refusal columns keep the default
                    ' format.
                    .FormatCol(1) = TransTypeFormat.mmFormatInt
                    .FormatCol(2) = TransTypeFormat.mmFormatMoney
                    .FormatCol(3) = TransTypeFormat.mmFormatDate
                    .FormatCol(4) = TransTypeFormat.mmFormatDate
                    .FormatCol(5) = TransTypeFormat.mmFormatDate
                    .Signature = CType(-2, SignatureFormat)
                    moTrans(7) = chkRefuse
                End With

                ' Any code from Process other than -1 is raised as error 50000. That jumps to
                ' ERROR_HANDLER, which sets mbSqlFailed.
                iRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                If iRC <> -1 Then
                    Err.Raise(50000, "NGEPMSystemForms::frmFamilyInfo::SQL", "Database error occurred [iRC = " & Trim(CStr(iRC)) & "] when attempting to insert a record into the '" & mcTrans.Table & "' table.  Refer to the ODBC Error Log for more details.")
                End If

            Case "UPDATE"

                With mcTrans
                    .Init()
                    .Trans = "update"
                    .Table = "practice_person_family_info"
                    .Columns = "family_size_nbr, family_income, verify_date, eff_date, exp_date, family_income_interval,refused_to_report_ind "
                    .VarColumns = "family_annual_income"
                    ' The update matches on the msEffDate and msExpDate passed in by the caller,
                    ' not on the edited text boxes, so a record whose dates are changed on screen
                    ' is still found by its stored dates.
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & _
                    "' and person_id = '" & SqlText(msHOHPersonID) & _
                    "'  and eff_date = '" & SqlText(msEffDate) & _
                    "'  and exp_date = '" & SqlText(msExpDate) & _
                    "' and person_family_info_id ='" & SqlText(msPersonFamilyInfoID) & "'"
                    moTrans(1) = spnFamilySize
                    moTrans(2) = txtIncome
                    moTrans(3) = txtVerifyDate
                    moTrans(4) = txtEffectiveDate
                    moTrans(5) = txtExpirationDate
                    moTrans(6) = cboIncomeCycle
                    ' family_annual_income is the only variable column here; the other seven
                    ' values are read from the bound controls.
                    .Vars(1) = IIf(dbIncome = 0, lbIncome, dbIncome)
                    .FormatCol(1) = TransTypeFormat.mmFormatInt
                    .FormatCol(2) = TransTypeFormat.mmFormatMoney
                    .FormatCol(3) = TransTypeFormat.mmFormatDate
                    .FormatCol(4) = TransTypeFormat.mmFormatDate
                    .FormatCol(5) = TransTypeFormat.mmFormatDate
                    .Signature = CType(-1, SignatureFormat)
                    moTrans(7) = chkRefuse
                End With

                iRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                If iRC <> -1 Then
                    Err.Raise(50000, "NGEPMSystemForms::frmFamilyInfo::SQL", "Database error occurred [iRC = " & Trim(CStr(iRC)) & "] when attempting to update a record in the '" & mcTrans.Table & "' table.  Refer to the ODBC Error Log for more details.")
                End If

            ' The select runs from FormatForm in open mode and fills the bound controls with the
            ' stored record. It raises an error in the same way when the code is not -1.
            Case "SELECT"

                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "practice_person_family_info"
                    .Columns = "family_size_nbr, family_income, verify_date, eff_date, exp_date, family_income_interval,refused_to_report_ind "
                    .VarColumns = "person_family_info_id"
                    .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & _
                    "' and person_id = '" & SqlText(msHOHPersonID) & _
                    "'  and eff_date = '" & SqlText(msEffDate) & _
                    "'  and exp_date = '" & SqlText(msExpDate) & "' and person_family_info_id = '" & SqlText(msPersonFamilyInfoID) & "'"
                    moTrans(1) = spnFamilySize
                    moTrans(2) = txtIncome
                    moTrans(3) = txtVerifyDate
                    moTrans(4) = txtEffectiveDate
                    moTrans(5) = txtExpirationDate
                    moTrans(6) = cboIncomeCycle
                    .FormatCol(1) = TransTypeFormat.mmFormatInt
                    .FormatCol(2) = TransTypeFormat.mmFormatMoney
                    .FormatCol(3) = TransTypeFormat.mmFormatDate
                    .FormatCol(4) = TransTypeFormat.mmFormatDate
                    .FormatCol(5) = TransTypeFormat.mmFormatDate
                    moTrans(7) = chkRefuse
                End With
                iRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                If iRC <> -1 Then
                    Err.Raise(50000, "NGEPMSystemForms::frmSlidingFeeVerification::SQL", "Database error occurred [iRC = " & Trim(CStr(iRC)) & "] when attempting to select a record from the '" & mcTrans.Table & "' table.  Refer to the ODBC Error Log for more details.")
                End If
        End Select 'Action

CLEANUP:
        Exit Sub

ERROR_HANDLER:
        ' Reached for any runtime error or raised code; this flag is what tells cmdOk_Click not to
        ' close.
        mbSqlFailed = True
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SQL")
        GoTo CLEANUP

    End Sub
    ''' <summary>
    ''' Each call passes one control to SetToTopTabIndex, so the order of the calls fixes the
    ''' resulting tab sequence; changing the order changes the sequence.
    ''' </summary>
    Private Sub SetTabOrder()
        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(cmdDemote)
        SetToTopTabIndex(cmdPromote)
        SetToTopTabIndex(lstSlidingFees)
        SetToTopTabIndex(cmdMenu)
        SetToTopTabIndex(txtExpirationDate)
        SetToTopTabIndex(txtEffectiveDate)
        SetToTopTabIndex(txtVerifyDate)
        SetToTopTabIndex(chkRefuse)
        SetToTopTabIndex(cboIncomeCycle)
        SetToTopTabIndex(txtIncome)
        SetToTopTabIndex(spnFamilySize)
    End Sub

    ''' <summary>
    ''' Reuses the shared mcTrans with only Table and Where set, matching on practice, head of
    ''' household and the caller's dates, and hands it to MITAREXWhoWhen to display. FormatForm
    ''' shows this button only in open mode.
    ''' </summary>
    Private Sub cmdWhoWhen_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdWhoWhen.ClickEvent
        Dim oWhoWhen As MITAREXWhoWhen

        With mcTrans

            .Init()
            .Table = "practice_person_family_info"
            .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & _
            "' AND person_id = '" & SqlText(msHOHPersonID) & _
            "' AND eff_date = '" & SqlText(msEffDate) & _
            "' AND exp_date = '" & SqlText(msExpDate) & "'"

        End With

        oWhoWhen = New MITAREXWhoWhen(mcMisc, mcODBC)
        With oWhoWhen
            .TransObject = mcTrans
            .Go()
        End With
        oWhoWhen = Nothing

    End Sub

    Private Sub frmFamilyInfo_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim bCheckFirst As Boolean

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusLoading, vbNullString)
        ' The order matters: tab order and form defaults come first, then images and icon, then
        ' FormatForm (which reads the record in open mode), then the dirty reset, validation and
        ' the list load.
        Call SetTabOrder()
        Call mcMisc.SetFormDefaults(Me, True)
        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgCoach, "SLIDINGFEESCHED")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(Me.cmdWhoWhen, "WHOWHEN")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(Me.cmdOK, "")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(Me.cmdCancel, "")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(Me.cmdMenu, "Menu")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(Me.cmdDemote, "Down")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(Me.cmdPromote, "Up")
        ' GetHicon creates an unmanaged icon handle that Icon.FromHandle does not take ownership
        ' of. Cloning gives the form its own icon, so DestroyIcon can release the handle straight
        ' away.
        Dim hIcon As IntPtr = CType(imgCoach.Image, System.Drawing.Bitmap).GetHicon()
        Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)
        Me.Text = "Family Info"
        Me.FormatForm()
        ' Filling controls in FormatForm fires their change handlers, which set mbDirty. Clearing
        ' it here means only later user edits make the form prompt or save.
        mbDirty = False 'Simulate new record - cleans form
        mbForceUnload = False

        ' False is only forwarded to ValidateForm. The income checks in ValidateData still show
        ' their message if txtIncome is empty or negative.
        bCheckFirst = False
        Call ValidateData(bCheckFirst)

        ' The list is filled before mbDisableSlidingFee is applied, so a disabled list still shows
        ' its rows.
        MMLoadSlidingFeeList()
        If mbDisableSlidingFee Then
            fraSlidingFees.Enabled = False
            lstSlidingFees.Enabled = False
            cmdMenu.Enabled = False
        End If
        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, vbNullString)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub FormatForm()
        ' Setting Value to 1 fires spnFamilySize_Change, and the load handler clears the resulting
        ' dirty flag afterwards.
        spnFamilySize.Minimum = 1
        spnFamilySize.Maximum = 20 'Per EPM-400
        spnFamilySize.Value = 1

        ' Income is capped at 99,999,999; at the weekly rate that annualizes to about 5.2 billion.
        txtIncome.MaxValue = 99999999.0#
        txtIncome.MinValue = 0.0#
        txtIncome.MaxLength = 15  'curr new field len is 11 = xxxxxx.00

        ' SQL reads the keys A, M and W to pick the multiplier of 1, 12 or 52, so these keys must
        ' stay in step with that code.
        With cboIncomeCycle
            .Clear()
            .ListItems.Add(-1, "A", "Annually", Nothing, Nothing, 0, False, True, "A", Nothing)
            .ListItems.Add(-1, "M", "Monthly", Nothing, Nothing, 0, False, True, "M", Nothing)
            .ListItems.Add(-1, "W", "Weekly", Nothing, Nothing, 0, False, True, "W", Nothing)
        End With

        If myMode = mmModeOpen Then 'Select record
            ' Open mode loads the stored record into the controls before deciding which of them to
            ' lock.
            Call SQL("SELECT")
            cmdWhoWhen.Enabled = True
            cmdWhoWhen.Visible = True
            ' When an encounter of the household already has a sliding fee adjustment with action
            ' 'O' in this record's date range, the income, refusal, family size and interval
            ' fields are locked.
            If (MMCheckForSlides()) Then
                txtIncome.Enabled = False
                chkRefuse.Enabled = False
                spnFamilySize.Enabled = False
                cboIncomeCycle.Enabled = False
            Else
                txtIncome.Enabled = True
                chkRefuse.Enabled = True
                spnFamilySize.Enabled = True
                cboIncomeCycle.Enabled = True
            End If
            ' A refusal with zero income keeps the income box disabled even when no slides exist,
            ' the same rule chkRefuse_CheckedChanged applies.
            If (chkRefuse.Checked) And (txtIncome.Text = 0) Then
                txtIncome.Enabled = False
            End If
        Else
            cmdWhoWhen.Enabled = False
            cmdWhoWhen.Visible = False
        End If

        ' From here on, mclstSlidingFees and lstSlidingFees are the same control, and the instance
        ' created by the field initializer is dropped.
        mclstSlidingFees = lstSlidingFees

        With mclstSlidingFees

            .MMMisc = mcMisc
            .MMODBC = mcODBC
            ' The seven columns match the seven selected by MMLoadSlidingFeeList. Columns 4 to 6
            ' (sequence, sliding fee ID and schedule row ID) get width 0, so they are hidden but
            ' can still be read through TextMatrix.
            .Columns = 7

            .ColumnText(0) = "Sliding Fee Sched"
            .ColumnText(1) = "Mode"
            .ColumnText(2) = "Eff Date"
            .ColumnText(3) = "Exp Date"

            .ColumnWidth(0) = 208
            .ColumnWidth(1) = 96
            .ColumnWidth(2) = 66
            .ColumnWidth(3) = 66
            .ColumnWidth(4) = 0
            .ColumnWidth(5) = 0
            .ColumnWidth(6) = 0

            .ColumnStyle(0) = 1
            .ColumnStyle(1) = 1
            .ColumnStyle(2) = 1
            .ColumnStyle(3) = 1

            .SetHeader()
            .AutoRespond = False
            .RecalcHorizontalExtent()

        End With
    End Sub
    ''' <summary>
    ''' Shows the form modally and returns after it closes. Set the properties before calling it,
    ''' and read ReturnCode and PersonFamilyInfoId afterwards.
    ''' </summary>
    Public Sub Go()

        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' Slot 0 of both arrays stays empty. Positions 1 to 4 pair each required control with its
    ''' label for ValidateForm, which gives the first part of the result.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
        Dim oCtlArray(4) As Object
        Dim sCtlArray(4) As Object
        Dim bEnabled As Boolean

        oCtlArray(1) = txtEffectiveDate
        sCtlArray(1) = lblEffectiveDate
        oCtlArray(2) = txtExpirationDate
        sCtlArray(2) = lblExpirationDate
        oCtlArray(3) = txtVerifyDate
        sCtlArray(3) = lblVerifyDate
        oCtlArray(4) = cboIncomeCycle
        sCtlArray(4) = lblIncomeCycle


        bEnabled = mcMisc.ValidateForm(oCtlArray, sCtlArray, bFlag)

        ' Income is not caught by validate form because it is always enabled
        Array.Clear(oCtlArray, 0, oCtlArray.Length)
        Array.Clear(sCtlArray, 0, sCtlArray.Length)


        ' An empty income box fails with one message and a negative value fails with another.
        ' Either case moves focus to the income box and overrides a True result from ValidateForm.
        If (txtIncome.Text.Length = 0) Then
            Call mcMisc.ShowMessageBox("The Head of Household income must be entered.", MsgBoxStyle.Information, "")
            txtIncome.Focus()
            bEnabled = False
        ElseIf CType(txtIncome.Text, Double) < 0 Then
            Call mcMisc.ShowMessageBox("The Head of Household income cannot be less than 0.", MsgBoxStyle.Information, "")
            txtIncome.Focus()
            bEnabled = False
        End If


        ValidateData = bEnabled
    End Function


    Private Function MMCheckOverlappingDates() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Follows the household from practice_person_family_info to the patients whose
    ''' head_of_household_id is that person, then to their encounters and to the
    ''' sliding_fee_adjustment_log rows with action 'O'. Only encounters whose billable_timestamp
    ''' lies between msEffDate and msExpDate count. The result is True when such a row comes back.
    ''' </summary>
    Private Function MMCheckForSlides() As Boolean
        Dim iRC As Integer
        Dim iNumCols As Integer
        Dim nRows As Long
        Dim bExists As Boolean
        Dim dbMode(,) As String
        Dim cTrans As New MITAREXTransType

        nRows = 0
        ReDim dbMode(0, 0)
        bExists = False

        If Len(Trim(msHOHPersonID)) = 0 Then
            bExists = False
        End If


        With cTrans

            .Init()
            .Trans = "select"
            .Table = "practice_person_family_info ppfi WITH(NOLOCK), " + _
                            "patient p WITH(NOLOCK), patient_encounter pe WITH(NOLOCK), " + _
                            "sliding_fee_adjustment_log sfal WITH(NOLOCK)"
            .Columns = "sfal.sliding_fee_action"
            .Where = "where ppfi.practice_id = '" & SqlText(mcMisc.PracticeID) & "'" & _
                    " and ppfi.person_id = '" & SqlText(msHOHPersonID) & "'" & _
                    " and ppfi.person_id = p.head_of_household_id" + _
                    " and ppfi.practice_id = p.practice_id" + _
                    " and p.person_id = pe.person_id" + _
                    " and p.practice_id = pe.practice_id" + _
                    " and pe.practice_id = sfal.practice_id" + _
                    " and pe.enc_id = sfal.enc_id" + _
                    " and sfal.sliding_fee_action = 'O'" + _
                    " and pe.billable_timestamp between " + _
                    mcODBC.GetDBConvert("'" & SqlText(msEffDate) & "'", "date", "") + " and " + _
                    mcODBC.GetDBConvert("'" & SqlText(msExpDate) & "'", "date", "")
        End With

        iRC = mcMisc.Process(mcODBC.DBLoadArray(cTrans, dbMode, iNumCols, nRows, Nothing))

        If (nRows > 0) Then
            ' The first cell of the one-based array holds sliding_fee_action of the first row,
            ' which the Where clause already limits to 'O'.
            If Trim(dbMode(1, 1)) = "O" Then bExists = True

        End If


        cTrans = Nothing
        Return bExists
    End Function


    Private Sub frmFamilyInfo_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancel is copied to a local and written back in Finally, so every Exit Sub path below
        ' still applies its decision to the event.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason


        If mbForceUnload Then 'Completely bypasses saving data if form is 'forced' to unload 'unloads' current data in form
            miReturnCode = 3006
            Exit Sub
        End If

        Try
            ' Unsaved edits trigger a prompt. Cancel keeps the form open, No closes without
            ' writing, and Yes runs the normal OK path.
            If mbDirty Then

                Select Case mcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, "")

                    Case MsgBoxResult.Cancel
                        Cancel = True 'Stop form from closing
                        Exit Sub

                    Case MsgBoxResult.No
                        Exit Sub

                    Case Else
                        ' cmdOk_Click clears mbDirty only after a successful write. If validation,
                        ' the overlap check or the write fails, mbDirty stays True and the close
                        ' is cancelled.
                        cmdOk_Click(cmdOK, New System.EventArgs())
                        If mbDirty Then
                            Cancel = True 'Error occurred during update - cancel close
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
    ''' After the form closes, drops the references to the shared transaction, the bound controls,
    ''' the IDs and the list.
    ''' </summary>
    Private Sub frmFamilyInfo_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        'UPGRADE_NOTE: Object mcTrans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mcTrans = Nothing

        'UPGRADE_NOTE: Object moTrans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        Array.Clear(moTrans, 0, moTrans.Length)
        msHOHPersonID = Nothing
        msPersonID = Nothing
        msEffDate = Nothing
        msExpDate = Nothing
        mclstSlidingFees = Nothing

    End Sub

    Private Sub lstSlidingFees_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstSlidingFees.ItemDblClick

        ' Only double-clicks on a cell's text open the selected schedule; other areas of the list
        ' are ignored.
        If AreaType <> GalraNo.Epm.Components.ListBox.ListBoxAreaType.constCellText Then Exit Sub
        Call MMOpenSlidingFeeVerification()

    End Sub
    Private Sub lstSlidingFees_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstSlidingFees.MouseUp
        Dim ctlTemp As Object
        Dim iIndex As Short

        ' Only the right button (2) on an actual row opens the menu. ctlTemp is Nothing, so
        ' SlidingFeeMenu takes its PopupMenu(2, Nothing) branch.
        If Button <> 2 Then Exit Sub
        iIndex = lstSlidingFees.HitTest(x, y)
        If iIndex < 0 Then Exit Sub

        Call SlidingFeeMenu((ctlTemp))


    End Sub

    ''' <summary>
    ''' Each change handler marks the form dirty. Changes made by code during load also fire these
    ''' handlers, which is why the load handler resets the flag.
    ''' </summary>
    Private Sub spnFamilySize_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles spnFamilySize.ValueChanged
        mbDirty = True
    End Sub
    Private Sub txtEffectiveDate_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtEffectiveDate.Change
        mbDirty = True
    End Sub
    Private Sub txtExpirationDate_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtExpirationDate.Change
        mbDirty = True
    End Sub
    Private Sub txtIncome_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtIncome.Change
        mbDirty = True
    End Sub
    Private Sub txtVerifyDate_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtVerifyDate.Change
        mbDirty = True
    End Sub
    Private Sub cmdMenu_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdMenu.ClickEvent
        SlidingFeeMenu(cmdMenu)
    End Sub

    ''' <summary>
    ''' New is always offered, and Open's fourth argument follows whether a row is selected. Actions
    ''' 1 and 2 below match New and Open in the order they were added, and no case handles the third
    ''' item.
    ''' </summary>
    Private Sub SlidingFeeMenu(Optional ByRef ctlTemp As Object = Nothing)
        Dim iAction As Short
        Dim oMnu As New MITAREXPopupMenuList
        Dim iSelItem As Short

        iSelItem = mclstSlidingFees.ListIndex


        With oMnu
            .AddItem("&New...", 0, True, True, False)
            .AddItem("&Open...", 0, True, iSelItem > -1, False)
            .AddItem("&Delete", 0, True, False, False)

            If ctlTemp Is Nothing Then
                iAction = .PopupMenu(2, Nothing)
            Else
                iAction = .PopupMenu(2, ctlTemp)
            End If

            .Destroy()

        End With
        'UPGRADE_NOTE: Object oMnu may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        oMnu = Nothing

        Select Case iAction
            Case 1
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Call MMNewSlidingFeeVerification()

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Case 2
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Call MMOpenSlidingFeeVerification()

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        End Select


    End Sub

    ''' <summary>
    ''' Opens the child dialog in new mode with empty dates and family info disabled. When it
    ''' returns 3011, the list is reloaded and ReorderPersonSlidingFee rewrites seq_nbr from 0
    ''' upward in the current row order, including the new row.
    ''' </summary>
    Private Sub MMNewSlidingFeeVerification()
        Dim oFamilyInfo As New frmSlidingFeeVerification(mcMisc, mcODBC, _
                mcSecurity, mcPlaybook, mcEventSettings, meSource)
        With oFamilyInfo
            .Mode = .mmModeNew
            .PersonID = msPersonID
            .EffDate = vbNullString
            .ExpDate = vbNullString
            .SlidingFeeMode = 2
            .DisableFamilyInfo = True
            .HOHPersonID = msHOHPersonID
            .Go()

            If .ReturnCode = 3011 Then
                Call MMLoadSlidingFeeList()
                ReorderPersonSlidingFee()
            End If
        End With
        oFamilyInfo = Nothing
    End Sub

    ''' <summary>
    ''' Reads the selected row's effective and expiration dates (columns 2 and 3) and its schedule
    ''' row ID (column 6), so it relies on ListIndex pointing at a row. On 3011 only the list is
    ''' reloaded, and sequence numbers are not rewritten.
    ''' </summary>
    Private Sub MMOpenSlidingFeeVerification()
        Dim oFamilyInfo As New frmSlidingFeeVerification(mcMisc, mcODBC, _
              mcSecurity, mcPlaybook, mcEventSettings, meSource)


        With oFamilyInfo
            .Mode = .mmModeOpen
            .PersonID = msPersonID
            .EffDate = mcODBC.DBFormat(mclstSlidingFees.TextMatrix(mclstSlidingFees.ListIndex, 2, Nothing), TransTypeFormat.mmFormatDate, False)
            .ExpDate = mcODBC.DBFormat(mclstSlidingFees.TextMatrix(mclstSlidingFees.ListIndex, 3, Nothing), TransTypeFormat.mmFormatDate, False)
            .SlidingFeeSchedulesID = mcODBC.DBFormat(mclstSlidingFees.TextMatrix(mclstSlidingFees.ListIndex, 6, Nothing), TransTypeFormat.mmFormatText, False)
            .SlidingFeeMode = 2
            .HOHPersonID = msHOHPersonID
            .DisableFamilyInfo = True
            .Go()

            If .ReturnCode = 3011 Then
                Call MMLoadSlidingFeeList()
            End If
        End With
        oFamilyInfo = Nothing

    End Sub

    ''' <summary>
    ''' Clears and refills the list from the encounter's schedules when msEncID is set, and from the
    ''' person's schedules otherwise. Both queries return the same seven columns in seq_nbr order,
    ''' and the EXISTS clause keeps only schedules listed in the current practice's master files.
    ''' The CASE turns schedule_fee_mode 'L' and 'V' into readable mode names and anything else into
    ''' an empty string.
    ''' </summary>
    Private Sub MMLoadSlidingFeeList()
        Dim iRC As Short

        On Error GoTo ERROR_HANDLER
        mclstSlidingFees.Clear()
        If Len(Trim(msEncID)) = 0 Then
            With mcTrans

                .Init()
                .Trans = "SELECT"
                .Table = "practice_person_sliding_fee a, sliding_fee_sched_mstr s, sliding_fee_sch_dtl_descs sd"
                .Columns = "distinct s.description, CASE WHEN sd.schedule_fee_mode = 'L' THEN 'Line-Item-based' WHEN sd.schedule_fee_mode = 'V' THEN 'Encounter-based' ELSE '' END, a.eff_date, a.exp_date, a.seq_nbr, a.sliding_fee_id, a.person_sliding_fee_sched_id"
                .Where = "WHERE a.practice_id = '" & SqlText(mcMisc.PracticeID) & _
                    "' and a.person_id = '" & SqlText(msPersonID) & _
                    "' AND a.sliding_fee_id = s.sliding_fee_id" & _
                    " AND a.sliding_fee_id = sd.sliding_fee_id" & _
                    " AND EXISTS (select 1 from practice_mstr_files pmf where pmf.mstr_file_id = s.sliding_fee_id AND pmf.practice_id = '" & SqlText(mcMisc.PracticeID) & "')" 'Fix for.16925 1d- 48195
                .OrderBy = "ORDER BY a.seq_nbr"
                ' FormatCol numbers are one-based, so 3 and 4 are eff_date and exp_date, which
                ' appear in list columns 2 and 3.
                .FormatCol(3) = TransTypeFormat.mmFormatDate
                .FormatCol(4) = TransTypeFormat.mmFormatDate

            End With
        Else
            With mcTrans

                .Init()
                .Trans = "SELECT"
                .Table = "enc_sliding_fee_schedules a, sliding_fee_sched_mstr s, sliding_fee_sch_dtl_descs sd"
                .Columns = "distinct s.description, CASE WHEN sd.schedule_fee_mode = 'L' THEN 'Line-Item-based' WHEN sd.schedule_fee_mode = 'V' THEN 'Encounter-based' ELSE '' END, a.eff_date, a.exp_date, a.seq_nbr, a.sliding_fee_id, a.enc_sliding_fee_schedules_id"
                .Where = "WHERE a.practice_id = '" & SqlText(mcMisc.PracticeID) & _
                    "' and a.enc_id = '" & SqlText(msEncID) & _
                     "' AND a.sliding_fee_id = s.sliding_fee_id " & _
                     " AND a.sliding_fee_id = sd.sliding_fee_id" & _
                     " AND EXISTS (select 1 from practice_mstr_files pmf where pmf.mstr_file_id = s.sliding_fee_id AND pmf.practice_id = '" & SqlText(mcMisc.PracticeID) & "')" 'Fix for.16925 1d- 48195
                .OrderBy = "ORDER BY a.seq_nbr"
                .FormatCol(3) = TransTypeFormat.mmFormatDate
                .FormatCol(4) = TransTypeFormat.mmFormatDate

            End With
        End If
        ' DBTransMulti fills lstSlidingFees directly and passes the column and row counts back
        ' through miNumCols and mlNumRows.
        iRC = mcMisc.Process(mcODBC.DBTransMulti(lstSlidingFees, mcTrans, miNumCols, mlNumRows))

CLEANUP:
        Exit Sub

ERROR_HANDLER:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMLoadSlidingFeeList")
        GoTo CLEANUP
    End Sub
    ''' <summary>
    ''' The static bBusy flag blocks re-entry while a move is in progress and is cleared in CLEANUP
    ''' on both the normal and the error path.
    ''' </summary>
    Private Sub MovePersonSlidingFee(ByRef bMoveUp As Boolean)
        Static bBusy As Boolean
        Dim bValidMove, bPicture As Boolean
        Dim iDestRow As Short
        Dim iLevel As Short
        Dim sText, sItemData As String
        Dim ctlPic As System.Drawing.Image = Nothing

        On Error GoTo PopError

        If bBusy Then Exit Sub
        bBusy = True
        With mclstSlidingFees
            If Not bMoveUp Then
                ' Demote needs a selection that is not the last row, and promote needs a selection
                ' below the first row. Example: with 3 rows and row 2 selected, demote fails
                ' because 2 + 1 equals ListCount.
                bValidMove = .ListIndex > -1 And (.ListIndex + 1) <> .ListCount
                sText = "The selected item cannot be demoted further."
            Else
                bValidMove = .ListCount > 0 And .ListIndex > 0
                sText = "The selected item cannot be promoted further."
            End If

            If bValidMove Then
                If Not bMoveUp Then
                    iDestRow = CShort(.ListIndex + 1)
                Else
                    iDestRow = CShort(.ListIndex - 1)
                End If
                iLevel = .ItemLevel(.ListIndex, Nothing)

                ' Rows only move past a row at the same ItemLevel. Otherwise sText still holds the
                ' warning, and that warning is shown.
                If iLevel = .ItemLevel(iDestRow, Nothing) Then
                    sText = .List(.ListIndex)
                    sItemData = .ItemDataString(.ListIndex, Nothing)
                    bPicture = Not .CellPicture(.ListIndex, 1, Nothing) Is Nothing
                    ' The row is removed and added again at iDestRow with its text, item data and
                    ' level. Because the removal shifts the rows below it up by one, inserting at
                    ' the old index + 1 puts the row just below its former lower neighbour.
                    .RemoveItem(.ListIndex, Nothing, False)
                    .AddItem(sText, iDestRow)
                    .ItemDataString(iDestRow, Nothing) = sItemData
                    .CellPicture(iDestRow, 0, Nothing) = ctlPic
                    .ItemLevel(iDestRow, Nothing) = iLevel
                    .Selected(iDestRow) = True
                    If bPicture Then
                        .CellPictureAlign(iDestRow, 1, Nothing) = GalraNo.Epm.Components.ListBox.AlignConstants.Left
                    End If
                    ' Each successful move writes the whole sequence to the database at once, not
                    ' when OK is pressed.
                    ReorderPersonSlidingFee()
                Else
                    mcMisc.ShowMessageBox(sText, MsgBoxStyle.Exclamation, "")
                End If
            Else
                mcMisc.ShowMessageBox(sText, MsgBoxStyle.Exclamation, "")
            End If
        End With
CLEANUP:

        bBusy = False

        Exit Sub

PopError:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MovePersonSlidingFee")
        GoTo CLEANUP
    End Sub


    Private Sub cmdDemote_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdDemote.ClickEvent
        Call MovePersonSlidingFee(False)

    End Sub

    Private Sub cmdPromote_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdPromote.ClickEvent
        Call MovePersonSlidingFee(True)
    End Sub
    ''' <summary>
    ''' Builds one UPDATE per list row that sets seq_nbr to the row's zero-based position, keyed by
    ''' the hidden column 6 ID; uSql slot 0 stays empty and row i goes to slot i+1. Example: three
    ''' rows fill slots 1 to 3 with seq_nbr 0, 1 and 2. The table is chosen by whether msEncID is
    ''' empty, the same test MMLoadSlidingFeeList uses, and DBExecManyTS runs all the statements in
    ''' one call.
    ''' </summary>
    Private Sub ReorderPersonSlidingFee()
        Dim iRC As Short
        Dim i As Short
        Dim sPersonSlidingFeeSchedID As String
        Dim sSql As String
        Dim uSql() As MITAREXTransTSType

        On Error GoTo ERROR_HANDLER

        ReDim uSql(0)
        With mclstSlidingFees
            For i = 0 To .ListCount - 1
                sPersonSlidingFeeSchedID = mcODBC.DBFormat(.TextMatrix(i, 6, Nothing), TransTypeFormat.mmFormatText, False)
                ReDim Preserve uSql(i + 1)
                uSql(i + 1) = New MITAREXTransTSType
                If Len(Trim(msEncID)) = 0 Then
                    sSql = "UPDATE practice_person_sliding_fee SET seq_nbr = " & Trim(CStr(i)) & " "
                    sSql = sSql & "WHERE person_sliding_fee_sched_id = '" & SqlText(sPersonSlidingFeeSchedID) & "' "
                Else
                    sSql = "UPDATE enc_sliding_fee_schedules SET seq_nbr = " & Trim(CStr(i)) & " "
                    sSql = sSql & "WHERE enc_sliding_fee_schedules_id = '" & SqlText(sPersonSlidingFeeSchedID) & "' "
                End If
                uSql(i + 1).Sql = sSql
            Next
        End With

        iRC = mcMisc.Process(mcODBC.DBExecManyTS(uSql, False, False))

CLEANUP:
        uSql = Nothing
        Exit Sub

ERROR_HANDLER:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ReorderPersonSlidingFee")
        GoTo CLEANUP
    End Sub


    Private Sub cboIncomeCycle_Change(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cboIncomeCycle.Change
        mbDirty = True
    End Sub



    ''' <summary>
    ''' Checking refusal disables the income box only when income is zero. Unchecking enables it
    ''' again unless MMCheckForSlides finds a slide, the same lock FormatForm applies in open mode.
    ''' </summary>
    Private Sub chkRefuse_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRefuse.CheckedChanged
        mbDirty = True
        ' Validation should only happen if the user has the slides menu open the sliding fees list
        ' and validation for being refused to report should happen after the screen mode
        ' Also, if the checkbox is refuse to report, the entire income group should be be set to no value entered post that.
        If chkRefuse.Checked Then
            If txtIncome.Text = 0 Then
                txtIncome.Enabled = False
            Else
                txtIncome.Enabled = True
            End If

        Else
            If MMCheckForSlides() = False Then
                txtIncome.Enabled = True
            Else
                txtIncome.Enabled = False
            End If

        End If
        ' End of CR 17064


    End Sub

    ''' <summary>
    ''' Refusal is only allowed with zero income. A checked box with positive income is unchecked
    ''' again, which fires CheckedChanged once more, and then the income box is enabled and focused.
    ''' </summary>
    Private Sub chkRefuse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRefuse.Click
        ' changes done as a part of CR 17064
        If chkRefuse.Checked = True And txtIncome.Text > 0 Then
            mcMisc.ShowMessageBox("This can’t be checked until the Income is set to zero", MsgBoxStyle.Exclamation, "")
            chkRefuse.Checked = False
            txtIncome.Enabled = True
            txtIncome.Focus()
        End If

        ' end of changes for CR as a part of CR 17064 (Showing proper message as used at other places)

    End Sub
End Class
