' Dialog that assigns a sliding fee schedule, with an effective and an expiration date, either to
' an encounter or to a person, and lists the head of household's family income records beside it.
' The caller sets the mode, keys and original dates through the write-only properties, calls Go to
' show the form modally, and then reads ReturnCode, which is 3011 after a save and 3006 after a
' cancel. Load fills the schedule combo, reads the existing row into the controls in open mode,
' finds the head of household for encounters and then fills the family list. OK validates the
' fields, checks the date order and looks for overlaps with the same schedule before it inserts or
' updates. Every query is built in the single shared mcTrans object, and closing with unsaved
' edits asks whether to save.
#Region " ** imports ** "
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Images
#End Region

Friend Class frmSlidingFeeVerification

#Region " ** Module Level Variables ** "
    #Region " ** Variables ** "
    ''' <summary>
    ''' Source application passed in by the caller and handed on unchanged to the family info child
    ''' forms.
    ''' </summary>
    Private meSource As SourceApplication
    ''' <summary>
    ''' Slots 1 to 3 hold the effective date, expiration date and schedule controls, in the same
    ''' order as the Columns list of each transaction.
    ''' </summary>
    Private moTrans(5) As Object
    ''' <summary>
    ''' Shared by every query on the form; each builder calls Init first so that Where, VarColumns
    ''' or FormatCol settings from the previous query do not carry over.
    ''' </summary>
    Private mcTrans As New MITAREXTransType
    ''' <summary>
    ''' Replaced in FormatForm by lstFamilyInfo itself, so both names refer to the same list control
    ''' after Load.
    ''' </summary>
    Private mclstFamilyInfo As New MITAREXListBox
	#End Region

	#Region " ** Constants ** "
	''' <summary>
	''' Value of SlidingFeeMode that selects the encounter table; any other value, ngAccount or 0
	''' included, selects the person table.
	''' </summary>
	Const ngEncounter As Short = 1
	Const ngAccount As Short = 2
	#End Region

	#Region " ** Properties ** "
	''' <summary>
	''' Compared only against mmModeOpen, so any value other than 2 behaves as a new record.
	''' </summary>
	Private myMode As Byte
    Private msPersonID As String = String.Empty
    Private msHOHPersonID As String = String.Empty
    ''' <summary>
    ''' Original effective date of the row being edited; the UPDATE, SELECT and Who/When filters use
    ''' it to find that row even after the text box changes.
    ''' </summary>
    Private msEffDate As String = String.Empty
    Private msExpDate As String = String.Empty
    ''' <summary>
    ''' Set by the change handlers of the two date boxes and the schedule combo, and cleared after
    ''' Load fills the controls and again after a successful save.
    ''' </summary>
    Private mbDirty As Boolean
    Private miReturnCode As Short
    Private mbForceUnload As Boolean
    ''' <summary>
    ''' Set in SQL's error handler so that cmdOk_Click can tell that a save failed and keep the form
    ''' open.
    ''' </summary>
    Private mbSqlFailed As Boolean
    ''' <summary>
    ''' Frees the unmanaged icon handle created from the coach bitmap in Load.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean
    ''' <summary>
    ''' Key of the row being edited; when it is empty, the overlap check has no row to exclude,
    ''' which is the new-record case.
    ''' </summary>
    Private msSlidingFeeSchedulesID As String = String.Empty
    Private msEncId As String = String.Empty
    Private miSlidingFeeMode As Short
#End Region

#Region " ** Private Variables ** "
    ''' <summary>
    ''' Column and row counts returned by the list and array loads; MMLoadPersonID reads the row
    ''' count to decide whether a head of household was found.
    ''' </summary>
    Private miNumCols As Short
	Private mlNumRows As Integer
	#End Region

#End Region
    ''' <summary>
    ''' Must be set before the form loads; when True, Load skips filling the family list and
    ''' disables the family frame, the list and the menu button.
    ''' </summary>
    Public WriteOnly Property DisableFamilyInfo As Boolean
        Set(value As Boolean)
            mbDisableFamilyInfo = value
        End Set
    End Property

#Region " ** Public Properties ** "

    ''' <summary>
    ''' 3011 after a successful save, 3006 after a cancel or a forced unload, and 0 if the form
    ''' closes before either is set.
    ''' </summary>
    Public ReadOnly Property ReturnCode() As Short
        Get
            Return miReturnCode
        End Get
    End Property

    ''' <summary>
    ''' Encounter key used in encounter mode for the save and overlap queries, to find the head of
    ''' household, and passed on to the family info forms.
    ''' </summary>
    Public Property EncounterId() As String
        Get
            Return msEncId
        End Get

        Set(Value As String)
            msEncId = Value
        End Set
    End Property

    ''' <summary>
    ''' Chooses the table for every save, select and overlap query: enc_sliding_fee_schedules when
    ''' it equals ngEncounter, otherwise practice_person_sliding_fee.
    ''' </summary>
    Public Property SlidingFeeMode() As Short
        Get
            Return miSlidingFeeMode
        End Get

        Set(Value As Short)
            miSlidingFeeMode = Value
        End Set
    End Property

    Public WriteOnly Property PersonID() As String
        Set(Value As String)
            msPersonID = Value
        End Set
    End Property
    ''' <summary>
    ''' In encounter mode MMLoadPersonID overwrites this during Load whenever it finds a patient for
    ''' the encounter.
    ''' </summary>
    Public WriteOnly Property HOHPersonID() As String
        Set(Value As String)
            msHOHPersonID = Value
        End Set
    End Property
    Public WriteOnly Property EffDate() As String
        Set(Value As String)
            msEffDate = Value
        End Set
    End Property
    Public Property SlidingFeeSchedulesID() As String
        Get
            Return msSlidingFeeSchedulesID
        End Get
        Set(Value As String)
            msSlidingFeeSchedulesID = Value
        End Set
    End Property
    Public WriteOnly Property ExpDate() As String
        Set(Value As String)
            msExpDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Compare with mmModeNew or mmModeOpen; it decides between INSERT and UPDATE and whether the
    ''' existing row is read on load.
    ''' </summary>
    Public WriteOnly Property Mode() As Byte
        Set(Value As Byte)
            myMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Fixed values 1 and 2 exposed so that callers can set Mode without knowing the numbers.
    ''' </summary>
    Public ReadOnly Property mmModeNew() As Byte
        Get
            Return 1
        End Get
    End Property

    Public ReadOnly Property mmModeOpen() As Byte
        Get
            Return 2
        End Get
    End Property

    Public Property Dirty() As Boolean

        Get
            Return mbDirty
        End Get

        Set(Value As Boolean)
            mbDirty = value
        End Set
    End Property
#End Region

#Region " ** Constructor ** "
    ''' <summary>
    ''' Stores the shared service objects before anything else uses them and gives the family list
    ''' its database and misc objects so it can load rows.
    ''' </summary>
    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB, ByVal oSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity, ByVal oPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook, ByVal oEventSettings As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings, ByVal eSource As GalraNo.Epm.Components.Misc.SourceApplication)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        mcMisc = oMisc
        mcODBC = oODBC
        mcSecurity = oSecurity
        mcPlaybook = oPlaybook
        mcEventSettings = oEventSettings
        meSource = eSource
 
        'Set interface controls returned by UCrl.  
        lstFamilyInfo.MMMisc = mcMisc
        lstFamilyInfo.MMODBC = mcODBC
    End Sub
#End Region

#Region " ** Control Events ** "
    ''' <summary>
    ''' Any change to the schedule, including changes made while the controls are filled during
    ''' Load, marks the form dirty; Load clears the flag afterwards.
    ''' </summary>
    Private Sub cboSlidingFeeSched_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboSlidingFeeSched.Change
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Both cancel buttons set 3006 before closing; if the form is dirty, FormClosing may still ask
    ''' to save and replace the code with 3011.
    ''' </summary>
    Private Sub cmdCancel_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdCancel.Click, Button2.Click
        miReturnCode = 3006
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves only after every check passes: required fields, nothing changed, date order, overlap;
    ''' each failed check leaves the form open with focus on the effective date.
    ''' </summary>
    Private Sub cmdOk_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdOK.Click, Button1.Click
        Dim sActivity As String

        If Not ValidateData(True) Then Exit Sub

        ' Nothing changed, so this closes through the cancel path and ReturnCode is 3006.
        If Dirty = False Then
            cmdCancel_Click(cmdCancel, New System.EventArgs())
        ElseIf mcODBC.DBFormat(txtEffectiveDate.Text, TransTypeFormat.mmFormatDate, False) > mcODBC.DBFormat(txtExpirationDate.Text, TransTypeFormat.mmFormatDate, False) Then
            'Validate Effective and expiration dates
            mcMisc.ShowMessageBox("The effective date must be less than the expiration date.", MsgBoxStyle.Information, "")
            ' The two dates are compared as the strings returned by DBFormat, so this relies on
            ' that format sorting in date order.
            txtEffectiveDate.Focus()
        ElseIf MMCheckOverlappingDates() Then
            'check if entered dates overlap with any other set of dates for the same sliding fee schedule
            txtEffectiveDate.Focus()
        Else
            ' Mode 1, or any value other than mmModeOpen, inserts a new row.
            If myMode = mmModeOpen Then
                sActivity = "UPDATE"
            Else
                sActivity = "INSERT"
            End If

            'Database Activity
            mbSqlFailed = False
            ' SQL reports its own errors and only sets mbSqlFailed, so the flag is cleared first
            ' and checked afterwards to keep the form open on failure.
            SQL(sActivity)
            If mbSqlFailed Then Exit Sub
            ' Dirty is cleared before Close so that FormClosing does not ask to save again.
            miReturnCode = 3011
            Dirty = False
            Me.Close()
        End If

        'Reset Mouse Pointer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

#End Region

    ''' <summary>
    ''' Builds one insert, update or select in mcTrans for the table chosen by SlidingFeeMode and
    ''' runs it through DBTransSingle; any unknown activity does nothing. A return other than -1 is
    ''' raised as error 50000, caught by the handler below, shown, and recorded in mbSqlFailed.
    ''' </summary>
    Private Sub SQL(ByRef sActivity As String)

        On Error GoTo SQL_Error

        Dim iSQL As Short

        Select Case sActivity 

            Case "INSERT" 
                ' The encounter row is keyed by practice, encounter and a new GUID; the person
                ' branch below uses practice, person and a new GUID instead.
                If (SlidingFeeMode = ngEncounter) Then
                    With mcTrans
                        .Init()
                        .Trans = "insert"
                        .Table = "enc_sliding_fee_schedules"
                        .Columns = "eff_date, exp_date, sliding_fee_id"
                        .VarColumns = "practice_id, enc_id, enc_sliding_fee_schedules_id"
                        ' The control values fill Columns, while Vars(1..3) fill VarColumns in
                        ' their listed order.
                        moTrans(1) = txtEffectiveDate
                        moTrans(2) = txtExpirationDate
                        moTrans(3) = cboSlidingFeeSched
                        .Vars(1) = mcMisc.PracticeID
                        .Vars(2) = msEncId
                        ' Every insert gets a new GUID as its row key, so saving twice makes two
                        ' rows rather than one.
                        .Vars(3) = mcODBC.CreateGUID()
                        .FormatCol(1) = TransTypeFormat.mmFormatDate
                        .FormatCol(2) = TransTypeFormat.mmFormatDate
                        .Signature = -2
                    End With
                Else
                    With mcTrans
                        .Init()
                        .Trans = "insert"
                        .Table = "practice_person_sliding_fee"
                        .Columns = "eff_date, exp_date, sliding_fee_id"
                        .VarColumns = "practice_id, person_id, person_sliding_fee_sched_id"
                        moTrans(1) = txtEffectiveDate
                        moTrans(2) = txtExpirationDate
                        moTrans(3) = cboSlidingFeeSched
                        .Vars(1) = mcMisc.PracticeID
                        .Vars(2) = msPersonID
                        .Vars(3) = mcODBC.CreateGUID()
                        .FormatCol(1) = TransTypeFormat.mmFormatDate
                        .FormatCol(2) = TransTypeFormat.mmFormatDate
                        .Signature = -2
                    End With
                End If
                
                ' Process turns the DBTransSingle result into a code where -1 means success; any
                ' other value is raised.
                iSQL = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                If iSQL <> -1 Then
                    Err.Raise(50000, "NGEPMSystemForms::frmSlidingFeeVerification::SQL", "Database error occurred [iRC = " & Trim(iSQL) & "] when attempting to insert a record into the '" & mcTrans.Table & "' table.  Refer to the ODBC Error Log for more details.")
                End If

            Case "UPDATE"
                If (SlidingFeeMode = ngEncounter) Then
                    With mcTrans
                        .Init()
                        .Trans = "update"
                        .Table = "enc_sliding_fee_schedules"
                        .Columns = "eff_date, exp_date, sliding_fee_id"
                        ' The filter uses the dates and key that were passed in when the form
                        ' opened, not the edited values, so the original row is updated even when
                        ' its dates change.
                        .Where = "where practice_id = '" & mcMisc.PracticeID & "' and enc_id = '" & msEncId & "'  and eff_date = '" & msEffDate & "'  and exp_date = '" & msExpDate & "' and enc_sliding_fee_schedules_id ='" & msSlidingFeeSchedulesID & "'"
                        moTrans(1) = txtEffectiveDate
                        moTrans(2) = txtExpirationDate
                        moTrans(3) = cboSlidingFeeSched
                        .FormatCol(1) = TransTypeFormat.mmFormatDate
                        .FormatCol(2) = TransTypeFormat.mmFormatDate
                        .Signature = -1
                    End With
                Else
                    With mcTrans
                        .Init()
                        .Trans = "update"
                        .Table = "practice_person_sliding_fee"
                        .Columns = "eff_date, exp_date, sliding_fee_id"
                        .Where = "where practice_id = '" & mcMisc.PracticeID & "' and person_id = '" & msPersonID & "'  and eff_date = '" & msEffDate & "'  and exp_date = '" & msExpDate & "' and person_sliding_fee_sched_id = '" & msSlidingFeeSchedulesID & "'"
                        moTrans(1) = txtEffectiveDate
                        moTrans(2) = txtExpirationDate
                        moTrans(3) = cboSlidingFeeSched
                        .FormatCol(1) = TransTypeFormat.mmFormatDate
                        .FormatCol(2) = TransTypeFormat.mmFormatDate
                        .Signature = -1
                    End With
                End If

                iSQL = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                If iSQL <> -1 Then
                    Err.Raise(50000, "NGEPMSystemForms::frmSlidingFeeVerification::SQL", "Database error occurred [iRC = " & Trim(iSQL) & "] when attempting to update a record in the '" & mcTrans.Table & "' table.  Refer to the ODBC Error Log for more details.")

                End If

            ' Used in open mode to read the stored dates and schedule back into the three controls
            ' bound in moTrans.
            Case "SELECT" 
                If (SlidingFeeMode = ngEncounter) Then
                    With mcTrans
                        .Init()
                        .Trans = "select"
                        .Table = "enc_sliding_fee_schedules"
                        .Columns = "eff_date, exp_date, sliding_fee_id"
                        .VarColumns = "enc_sliding_fee_schedules_id"
                        .Where = "where practice_id = '" & mcMisc.PracticeID & "' and enc_id = '" & msEncId & "'  and eff_date = '" & msEffDate & "'  and exp_date = '" & msExpDate & "' and enc_sliding_fee_schedules_id = '" & msSlidingFeeSchedulesID & "'"
                        moTrans(1) = txtEffectiveDate
                        moTrans(2) = txtExpirationDate
                        moTrans(3) = cboSlidingFeeSched
                        .FormatCol(1) = TransTypeFormat.mmFormatDate
                        .FormatCol(2) = TransTypeFormat.mmFormatDate

                    End With
                Else
                    With mcTrans
                        .Init()
                        .Trans = "select"
                        .Table = "practice_person_sliding_fee"
                        .Columns = "eff_date, exp_date, sliding_fee_id"
                        .VarColumns = "person_sliding_fee_sched_id"
                        .Where = "where practice_id = '" & mcMisc.PracticeID & "' and person_id = '" & msPersonID & "'  and eff_date = '" & msEffDate & "'  and exp_date = '" & msExpDate & "' and person_sliding_fee_sched_id = '" & msSlidingFeeSchedulesID & "'"
                        moTrans(1) = txtEffectiveDate
                        moTrans(2) = txtExpirationDate
                        moTrans(3) = cboSlidingFeeSched
                        .FormatCol(1) = TransTypeFormat.mmFormatDate
                        .FormatCol(2) = TransTypeFormat.mmFormatDate
                    End With
                End If

                iSQL = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                If iSQL <> -1 Then
                    Err.Raise(50000, "NGEPMSystemForms::frmSlidingFeeVerification::SQL", "Database error occurred [iRC = " & Trim(iSQL) & "] when attempting to select a record from the '" & mcTrans.Table & "' table.  Refer to the ODBC Error Log for more details.")
                End If

            ' Activities other than INSERT, UPDATE and SELECT are ignored without an error.
            Case Else

        End Select

SQL_Exit:

        Exit Sub

' Every raised error ends here, with the flag set for cmdOk_Click and a message shown, and then
' leaves through SQL_Exit.
SQL_Error:

        mbSqlFailed = True
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SQL")
        GoTo SQL_Exit
    End Sub

    ''' <summary>
    ''' Builds the keyboard tab sequence for the editable controls and buttons by calling
    ''' SetToTopTabIndex on each in turn.
    ''' </summary>
    Private Sub SetTabOrder()
        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(lstFamilyInfo)
        SetToTopTabIndex(cmdMenu)
        SetToTopTabIndex(txtExpirationDate)
        SetToTopTabIndex(txtEffectiveDate)
        SetToTopTabIndex(cboSlidingFeeSched)
    End Sub

    ''' <summary>
    ''' Opens the who/when display for the practice_person_sliding_fee row found by practice,
    ''' person, original dates and schedule key.
    ''' </summary>
    Private Sub cmdWhoWhen_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdWhoWhen.ClickEvent

        Dim poWhoWhen As MITAREXWhoWhen

        With mcTrans
            .Init()
            .Table = "practice_person_sliding_fee"
            .Where = "where practice_id = '" & mcMisc.PracticeID & "' AND person_id = '" & msPersonID & "' AND eff_date = '" & msEffDate & "' AND exp_date = '" & msExpDate & "' and person_sliding_fee_sched_id = '" & msSlidingFeeSchedulesID & "' "
        End With

        poWhoWhen = New MITAREXWhoWhen(mcMisc, mcODBC)

        With poWhoWhen
            .TransObject = mcTrans
            .Go()
        End With

    End Sub

    ''' <summary>
    ''' The order matters: FormatForm fills the controls, which fires the change handlers, so
    ''' mbDirty is cleared only afterwards, and the head of household must be found before the
    ''' family list is loaded.
    ''' </summary>
    Private Sub frmSlidingFeeVerification_Load(eventSender As System.Object, eventArgs As System.EventArgs) Handles MyBase.Load

        'Set Mouse Pointer to Wait
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        mcPlaybook.MMStatusMsg(1)

        SetTabOrder()

        mcMisc.SetFormDefaults(Me)

        Call MITAREXImages.SetupImage(imgCoach, "SLIDINGFEESCHED") 

        Call MITAREXImages.SetupCommandButton(cmdWhoWhen, "WHOWHEN")
        Call MITAREXImages.SetupCommandButton(cmdOK)
        Call MITAREXImages.SetupCommandButton(cmdCancel)
        Call MITAREXImages.SetupCommandButton(cmdMenu, "Menu")

        ' GetHicon creates an unmanaged handle that the Icon made by FromHandle does not own, so
        ' the icon is cloned first and the handle then freed with DestroyIcon.
        Dim hIcon As IntPtr = CType(imgCoach.Image, System.Drawing.Bitmap).GetHicon()
        Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)

        Me.Text = "Sliding Fee Verification"

        'Format Form
        FormatForm()

        ' Filling the combo and the dates above set this flag through the change handlers;
        ' clearing it here makes an untouched form count as unchanged.
        mbDirty = False
        mbForceUnload = False

        ' The result is ignored here; True is passed only when OK is pressed.
        ValidateData(False)

        ' In encounter mode the head of household is looked up from the encounter's patient,
        ' because MMLoadFamilyInfoList filters on msHOHPersonID.
        If miSlidingFeeMode = ngEncounter Then
            MMLoadPersonID()
        End If

        If mbDisableFamilyInfo = False Then
            MMLoadFamilyInfoList()
        End If

        If mbDisableFamilyInfo = True Then
            fraFamilyInfo.Enabled = False
            lstFamilyInfo.Enabled = False
            cmdMenu.Enabled = False
        End If

        mcPlaybook.MMStatusMsg(0)

        'Reset Mouse Pointer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Fills the schedule choices before reading the existing row, so that the stored schedule can
    ''' be matched to an item in the combo, then sets up the family list columns.
    ''' </summary>
    Private Sub FormatForm()

        MMPopulateControls()

        ' Only an opened record has a stored row to read and a who/when history, so the button is
        ' shown only in that mode.
        If myMode = mmModeOpen Then
            SQL("SELECT")
            With cmdWhoWhen
                .Enabled = True
                .Visible = True
            End With
        Else
            'Set Who/When button to be disabled.
            With cmdWhoWhen
                .Enabled = False
                .Visible = False
            End With
        End If


        ' Initialize properties
        mclstFamilyInfo = lstFamilyInfo
        With mclstFamilyInfo
            'Set pointers and Columns
            .MMODBC = mcODBC
            .MMMisc = mcMisc
            ' Seven columns with headers for the first six; column 6 holds person_family_info_id
            ' with width 0, and MMOpenFamilyInfo reads it from there.
            .Columns = 7

            'Set Column Headers
            .ColumnText(0) = "Family Size"
            .ColumnText(1) = "Annual Income"
            .ColumnText(2) = "Ref"
            .ColumnText(3) = "Verify Date"
            .ColumnText(4) = "Eff Date"
            .ColumnText(5) = "Exp Date"

            'Set ColumnWidth(s).
            .ColumnWidth(0) = 80
            .ColumnWidth(1) = 153
            .ColumnWidth(2) = 27
            .ColumnWidth(3) = 73
            .ColumnWidth(4) = 73
            .ColumnWidth(5) = 73
            .ColumnWidth(6) = 0

            'Set ColumnStyle(s)
            .ColumnStyle(0) = 3
            .ColumnStyle(1) = 3
            .ColumnStyle(2) = 1
            .ColumnStyle(3) = 1
            .ColumnStyle(4) = 1
            .ColumnStyle(5) = 1

            .SetHeader()

            .AutoRespond = False

            'Force the horizontal scrollbar to update/repaint
            .RecalcHorizontalExtent()
        End With

    End Sub


    ''' <summary>
    ''' Loads each schedule that is not deleted, is in force now (effective at or before the current
    ''' time and expiring at or after it, measured in minutes) and is linked to the current
    ''' practice, sorted by description.
    ''' </summary>
    Private Sub MMPopulateControls()

        Dim iRC As Short
        Dim iCols As Short
        Dim iNumCols As Integer

        With mcTrans
            .Init()
            .Trans = "Select"
            .Table = "sliding_fee_sched_mstr"
            .Columns = "description, sliding_fee_id"
            ' DateDiff("n", eff_date, GETDATE()) >= 0 holds when the schedule took effect at or
            ' before now, and the second term holds when it expires at or after now.
            .Where = "where delete_ind = 'N' AND " & mcODBC.GetDBDateDiff("n", "eff_date", "GETDATE()", "") & "  >= 0  AND " & mcODBC.GetDBDateDiff("n", "GETDATE()", "exp_date", "") & "  >= 0 " & "AND EXISTS (select 1 from practice_mstr_files pmf where pmf.mstr_file_id = sliding_fee_id AND pmf.practice_id = '" & mcMisc.PracticeID & "')"
            .OrderBy = "order by description"
            .FormatCol(0) = TransTypeFormat.mmFormatText

        End With

        ' The return code is stored but not checked, so a failed load leaves the combo empty
        ' without a message.
        iRC = mcODBC.DBTransMulti(cboSlidingFeeSched, mcTrans, iCols, iNumCols)

    End Sub

    ''' <summary>
    ''' Shows the form modally; ReturnCode can be read after this returns.
    ''' </summary>
    Public Sub Go()
        ShowDialog()
    End Sub

    ''' <summary>
    ''' Checks the effective date, expiration date and schedule controls together with their labels
    ''' through ValidateForm; index 0 of both arrays stays empty, and bFlag is passed through
    ''' unchanged.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean

        Dim sCtrl(3) As Object
        Dim sCtrlDesc(3) As Object

        sCtrl(1) = txtEffectiveDate
        sCtrlDesc(1) = lblEffectiveDate
        sCtrl(2) = txtExpirationDate
        sCtrlDesc(2) = lblExpirationDate
        sCtrl(3) = cboSlidingFeeSched
        sCtrlDesc(3) = lblSlidingFeeSchedule

        ValidateData = mcMisc.ValidateForm(sCtrl, sCtrlDesc, bFlag)

        Array.Clear(sCtrl, 0, sCtrl.Length)
        Array.Clear(sCtrlDesc, 0, sCtrlDesc.Length)

    End Function

    ''' <summary>
    ''' Returns True, after showing a message, when another row for the same encounter or person and
    ''' the same schedule has a range that contains either the new effective date or the new
    ''' expiration date. In edit mode the row being edited is excluded by its key.
    ''' </summary>
    Private Function MMCheckOverlappingDates() As Boolean

        On Error GoTo MMCheckOverlappingDates_Error

        Dim sSQL(,) As String
        Dim iRC As Short
        Dim ilRows As Integer
        Dim ilCols As Short
        Dim ildtEffectiveDate As DateTime
        Dim ildtExpirationDate As DateTime

        MMCheckOverlappingDates = False

        ReDim sSQL(0, 0)

        ' CDate raises an error on text it cannot read as a date, and that error goes to the
        ' handler below, which leaves the result False.
        ildtEffectiveDate = CDate(txtEffectiveDate.Text)
        ildtExpirationDate = CDate(txtExpirationDate.Text)

        ' A non-empty key means an existing row, which is excluded with != so that it does not
        ' count as overlapping itself.
        If Len(msSlidingFeeSchedulesID) > 0 Then
            If (SlidingFeeMode = ngEncounter) Then
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "enc_sliding_fee_schedules"
                    .Columns = "eff_date, exp_date, sliding_fee_id"
                    .VarColumns = "enc_sliding_fee_schedules_id"
                    ' Dates are sent as yyyyMMdd strings; for example, an existing row running
                    ' from day 10 to day 20 matches a new range from day 15 to day 25, because the
                    ' new start lies between its eff_date and exp_date.
                    .Where = "where practice_id = '" & mcMisc.PracticeID & "' and enc_id = '" & msEncId & "' " & " and " & "(('" & ildtEffectiveDate.ToString("yyyyMMdd") & "' BETWEEN eff_date and exp_date) OR (" & "'" & ildtExpirationDate.ToString("yyyyMMdd") & "' BETWEEN eff_date and exp_date))" & " and sliding_fee_id = '" & cboSlidingFeeSched.SelectedItems.Item(0).TagVariant & "' and enc_sliding_fee_schedules_id != '" & msSlidingFeeSchedulesID & "'"
                End With
            Else
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "practice_person_sliding_fee"
                    .Columns = "eff_date, exp_date, sliding_fee_id"
                    .VarColumns = "person_sliding_fee_sched_id"
                    .Where = "where practice_id = '" & mcMisc.PracticeID & "' and person_id = '" & msPersonID & "' and " & "(('" & ildtEffectiveDate.ToString("yyyyMMdd") & "' BETWEEN eff_date and exp_date) OR (" & "'" & ildtExpirationDate.ToString("yyyyMMdd") & "' BETWEEN eff_date and exp_date)) and " & "sliding_fee_id = '" & cboSlidingFeeSched.SelectedItems.Item(0).TagVariant & "' and person_sliding_fee_sched_id != '" & msSlidingFeeSchedulesID & "'"
                End With
            End If
        Else
            If (SlidingFeeMode = ngEncounter) Then
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "enc_sliding_fee_schedules"
                    .Columns = "eff_date, exp_date, sliding_fee_id"
                    .VarColumns = "enc_sliding_fee_schedules_id"
                    .Where = "where practice_id = '" & mcMisc.PracticeID & "' and enc_id = '" & msEncId & "' " & " and " & "(('" & ildtEffectiveDate.ToString("yyyyMMdd") & "' BETWEEN eff_date and exp_date) OR (" & "'" & ildtExpirationDate.ToString("yyyyMMdd") & "' BETWEEN eff_date and exp_date))" & " and sliding_fee_id = '" & cboSlidingFeeSched.SelectedItems.Item(0).TagVariant & "'"
                End With
            Else
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "practice_person_sliding_fee"
                    .Columns = "eff_date, exp_date, sliding_fee_id"
                    .VarColumns = "person_sliding_fee_sched_id"
                    .Where = "where practice_id = '" & mcMisc.PracticeID & "' and person_id = '" & msPersonID & "' and " & "(('" & ildtEffectiveDate.ToString("yyyyMMdd") & "' BETWEEN eff_date and exp_date) OR (" & "'" & ildtExpirationDate.ToString("yyyyMMdd") & "' BETWEEN eff_date and exp_date)) and " & "sliding_fee_id = '" & cboSlidingFeeSched.SelectedItems.Item(0).TagVariant & "'"
                End With
            End If
        End If
        ' DBLoadArray fills sSQL and sets ilRows; any code other than -1 is raised and shown by
        ' the error handler.
        iRC = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, sSQL, ilCols, ilRows))
        If iRC <> -1 Then
            Err.Raise(50000, "NGEPMSystemForms::frmSlidingFeeVerification::MMCheckOverlappingDates", "Database error occurred [iRC = " & Trim(iRC) & "] when attempting to select a record from the '" & mcTrans.Table & "' table.  Refer to the ODBC Error Log for more details.")

        End If

        ' One matching row is enough to block the save; the message names the schedule through the
        ' combo text.
        If ilRows > 0 Then
            mcMisc.ShowMessageBox("The date range you have selected overlaps with an existing '" & cboSlidingFeeSched.Text & "' sliding fee schedule.  Please select another date range.", MsgBoxStyle.Information, "")
            MMCheckOverlappingDates = True
        End If

MMCheckOverlappingDates_Exit:

        ' Both the normal and the error path pass through here, so the array is released either
        ' way.
        Erase sSQL

        Exit Function

MMCheckOverlappingDates_Error:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMCheckOverlappingDates")
        GoTo MMCheckOverlappingDates_Exit
    End Function

#Region " ** Form Events ** "
    ''' <summary>
    ''' Works on a local copy of Cancel and writes it back in Finally, so every Exit Sub inside the
    ''' Try still sets eventArgs.Cancel.
    ''' </summary>
    Private Sub frmSlidingFeeVerification_FormClosing(eventSender As System.Object, eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As Windows.Forms.CloseReason = eventArgs.CloseReason

        'Check if form was unloaded through code
        If mbForceUnload = True Then
            ' A forced unload skips the save prompt and reports a cancel.
            miReturnCode = 3006
        Else
            Try
                'Check if record has been modified but not saved 
                If Dirty = True Then
                    ' Cancel keeps the form open, No closes it without saving, and Yes runs the
                    ' full OK path.
                    Select Case mcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "")
                        Case MsgBoxResult.Cancel
                            Cancel = True
                            Exit Sub
                        Case MsgBoxResult.No
                            Exit Sub
                        Case Else
                            ' If validation, the date order or the overlap check fails, or the
                            ' save fails, Dirty stays True and the close is stopped, so the user's
                            ' edits are kept.
                            cmdOK_Click(cmdOK, New System.EventArgs())
                            If Dirty = True Then
                                Cancel = True
                                Exit Sub
                            End If
                    End Select
                End If

            Catch ex As Exception
                Throw ex
            Finally
                eventArgs.Cancel = Cancel
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Releases the transaction object, the control references and the stored keys once the form
    ''' has closed.
    ''' </summary>
    Private Sub frmSlidingFeeVerification_FormClosed(eventSender As System.Object, eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        mcTrans = Nothing

        Array.Clear(moTrans, 0, moTrans.Length)

        msEffDate = Nothing
        msExpDate = Nothing
        msHOHPersonID = Nothing
        mclstFamilyInfo = Nothing

    End Sub

#End Region
    ''' <summary>
    ''' Read only during Load; set it through DisableFamilyInfo.
    ''' </summary>
    Private mbDisableFamilyInfo As Boolean

    ''' <summary>
    ''' Only a double-click on cell text opens the record, not one on a header or an empty area.
    ''' </summary>
    Private Sub lstFamilyInfo_ItemDblClick(Index As Integer, ColNum As Short, AreaType As Short, Button As Short, Shift As Short) Handles lstFamilyInfo.ItemDblClick

        If AreaType <> GalraNo.Epm.Components.ListBox.ListBoxAreaType.constCellText Then Exit Sub

        MMOpenFamilyInfo()
    End Sub

    ''' <summary>
    ''' Button 2 is the right mouse button; the menu opens only when the click lands on a row.
    ''' </summary>
    Private Sub lstFamilyInfo_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstFamilyInfo.MouseUp
        If Button <> 2 Then Exit Sub
        Dim iTemp As Short

        ' HitTest returns a negative value when there is no row under the pointer.
        iTemp = lstFamilyInfo.HitTest(x, y)
        If iTemp < 0 Then Exit Sub

        FamilyInfoMenu()
    End Sub

    Private Sub txtEffectiveDate_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtEffectiveDate.Change

        mbDirty = True

    End Sub

    Private Sub txtExpirationDate_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtExpirationDate.Change

        mbDirty = True

    End Sub
    ''' <summary>
    ''' Passing the button lets the popup menu be placed against it instead of at the mouse pointer.
    ''' </summary>
    Private Sub cmdMenu_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdMenu.ClickEvent

        FamilyInfoMenu(cmdMenu)

    End Sub

    ''' <summary>
    ''' New is always enabled, Open only when a list row is selected, and Delete is always shown
    ''' disabled. A response of 1 runs New and 2 runs Open; any other value, such as a dismissed
    ''' menu, does nothing.
    ''' </summary>
    Private Sub FamilyInfoMenu(Optional ByRef ctlTemp As Object = Nothing)

        Dim oPopupMenu As New MITAREXPopupMenuList
        Dim iResponse As Short
        Dim iIndex As Short

        With mclstFamilyInfo
            iIndex = .ListIndex
        End With

        'Set Popup Menu.
        With oPopupMenu
            .AddItem("&New...", 0, True, True, False)
            .AddItem("&Open...", 0, True, iIndex > -1, False)
            .AddItem("&Delete", 0, True, False, False)

            If ctlTemp Is Nothing Then
                iResponse = .PopupMenu(2, Nothing)
            Else
                iResponse = .PopupMenu(2, ctlTemp)
            End If

            .Destroy()

        End With


        'Reset mouse
        Select Case iResponse
            ' The wait cursor covers the time the child form takes to open and, after a save, the
            ' reload of the list.
            Case 1
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                MMNewFamilyInfo()

                'Reset Mouse Pointer
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Case 2
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                MMOpenFamilyInfo()

                'Reset Mouse Pointer
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Case Else
                'Do nothing
        End Select


    End Sub


    ''' <summary>
    ''' Opens the family info form in new mode for the same person, head of household and encounter,
    ''' with the sliding fee part disabled and no dates, and reloads the list only when it returns
    ''' 3011.
    ''' </summary>
    Private Sub MMNewFamilyInfo()

        Dim oSystemForms As New GalraNo.Epm.Components.SystemForms.MITAREXSystemForms(mcMisc, mcODBC, mcSecurity, mcPlaybook, mcEventSettings, meSource)
        Dim oForm As New frmFamilyInfo(mcMisc, mcODBC, mcSecurity, mcPlaybook, mcEventSettings, meSource)

        With oForm
            .Mode = .mmModeNew
            .PersonID = msPersonID
            .HOHPersonID = msHOHPersonID
            .EffDate = Nothing
            .ExpDate = Nothing
            .DisableSlidingFee = True
            .EncID = msEncId
            .Go()
            If .ReturnCode = 3011 Then MMLoadFamilyInfoList()
        End With

    End Sub

    ''' <summary>
    ''' Needs a selected row: it reads the effective date from column 4, the expiration date from
    ''' column 5 and the hidden record key from column 6 of the current ListIndex.
    ''' </summary>
    Private Sub MMOpenFamilyInfo()

        Dim oSystemForms As New GalraNo.Epm.Components.SystemForms.MITAREXSystemForms(mcMisc, mcODBC, mcSecurity, mcPlaybook, mcEventSettings, meSource)
        Dim oForm As New frmFamilyInfo(mcMisc, mcODBC, mcSecurity, mcPlaybook, mcEventSettings, meSource)

        With oForm
            .Mode = .mmModeOpen
            .PersonID = msPersonID
            .HOHPersonID = msHOHPersonID
            .EffDate = mcODBC.DBFormat(mclstFamilyInfo.TextMatrix(mclstFamilyInfo.ListIndex, 4, Nothing), TransTypeFormat.mmFormatDate, False)
            .ExpDate = mcODBC.DBFormat(mclstFamilyInfo.TextMatrix(mclstFamilyInfo.ListIndex, 5, Nothing), TransTypeFormat.mmFormatDate, False)
            .PersonFamilyInfoId = mcODBC.DBFormat(mclstFamilyInfo.TextMatrix(mclstFamilyInfo.ListIndex, 6, Nothing), TransTypeFormat.mmFormatText, False)
            .DisableSlidingFee = True
            .EncID = msEncId
            .Go()
            If .ReturnCode = 3011 Then MMLoadFamilyInfoList()
        End With

    End Sub

    ''' <summary>
    ''' Clears the list and reloads every family info row of the head of household for the practice,
    ''' ordered by expiration date; errors are shown and leave the list empty.
    ''' </summary>
    Private Sub MMLoadFamilyInfoList()

        On Error GoTo MMLoadFamilyInfoList_Error

        Dim iRC As Short

        lstFamilyInfo.Clear()

        ' -------------------------------------------------------------
        ' Build transaction.
        ' -------------------------------------------------------------
        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "practice_person_family_info a"
            .Columns = "a.family_size_nbr, " & "a.family_annual_income, " & "a.refused_to_report_ind, " & "a.verify_date, " & "a.eff_date, " & "a.exp_date, " & "a.person_family_info_id"
            ' Filters on msHOHPersonID, so in encounter mode MMLoadPersonID has to run first for
            ' this to find the household's rows.
            .Where = "WHERE practice_id = '" & mcMisc.PracticeID & "' and person_id = '" & msHOHPersonID & "' "
            .OrderBy = "ORDER BY a.exp_date"
            .FormatCol(2) = TransTypeFormat.mmFormatYesNo
            .FormatCol(3) = TransTypeFormat.mmFormatDate
            .FormatCol(4) = TransTypeFormat.mmFormatDate
            .FormatCol(5) = TransTypeFormat.mmFormatDate
            .FormatCol(6) = TransTypeFormat.mmFormatDate
        End With

        iRC = mcMisc.Process(mcODBC.DBTransMulti(lstFamilyInfo, mcTrans, miNumCols, mlNumRows))


MMLoadFamilyInfoList_Exit:
        Exit Sub

MMLoadFamilyInfoList_Error:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMLoadFamilyInfoList")
        GoTo MMLoadFamilyInfoList_Exit
    End Sub

    ''' <summary>
    ''' Finds the head_of_household_id of the patient on the encounter msEncId. Any error jumps
    ''' straight to the exit without a message and leaves msHOHPersonID unchanged.
    ''' </summary>
    Private Sub MMLoadPersonID()

        On Error GoTo MMLoadPersonID_Exit

        Dim iRC As Short
        Dim sSQL(,) As String = Nothing

        ' -------------------------------------------------------------
        ' Build transaction.
        ' -------------------------------------------------------------
        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "patient pat, patient_encounter pe "
            .Columns = "pat.head_of_household_id"
            .Where = "WHERE pe.practice_id = '" & mcMisc.PracticeID & "' and pe.enc_id = '" & msEncId & "' and pe.practice_id = pat.practice_id and pe.person_id = pat.person_id"
        End With

        ' DBLoadArray sets mlNumRows, which decides below whether a value was found.
        iRC = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, sSQL, miNumCols, mlNumRows))


        If mlNumRows > 0 Then
            ' Element (1, 1) is read as the first row and first column, so the array is indexed
            ' from 1 here.
            msHOHPersonID = sSQL(1, 1)
        End If
MMLoadPersonID_Exit:
    End Sub

    Private Sub cboSlidingFeeSched_Load(sender As System.Object, e As System.EventArgs) Handles cboSlidingFeeSched.Load

    End Sub
End Class
