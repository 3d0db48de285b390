' Modal dialog that confirms an appointment together with its related unconfirmed appointments.
' The caller sets ApptID, which Go requires, and optionally ApptLinkID and PersonID. Load then
' fills the header labels from the appointment. It lists linked appointments in lstGrouped, all
' pre-checked, and the person's other future unconfirmed appointments in lstNotGrouped. The two
' header checkboxes and the list clicks stay in step through each list's ColumnChecked state. OK
' runs ConfirmAppointment, which sends two batches of updates setting confirm_ind to 'Y'; the form
' then sets ActionTaken and ApptConfirmed and closes, while Cancel closes with ApptConfirmed
' False.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Shared.MemClean
Imports GalraNo.Shared.Licensing.License
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6


Friend Class frmApptConfirm
    Inherits NGEPMBaseForm

    'Constants to define row number constants
    Const mmCheckGrouped As Short = 0

    ''' <summary>
    ''' Query descriptor reused by every select in this form; each use starts with Init before its
    ''' fields are set.
    ''' </summary>
    Private mcTrans As New MITAREXTransType
    ''' <summary>
    ''' Target controls for DBTransSingle; only slots 1 and 2 are filled, matching the first two
    ''' selected columns of the appointment query.
    ''' </summary>
    Private moTrans(4) As Object
    ''' <summary>
    ''' Shape and contents of the last DBLoadArray result, indexed (column, row) from 1;
    ''' ConfirmAppointment also reuses mlNumRows as a checked-row counter.
    ''' </summary>
    Private miNumCols As Short
    Private mlNumRows As Integer
    Private masSQLData(,) As String
    Private msApptDate As String = String.Empty
    Private msApptLinkID As String = String.Empty
    Private msApptID As String = String.Empty
    Private msResourceID As String = String.Empty
    Private mbResult As Boolean
    Private mclstGrouped As MITAREXListBox
    Private mclstNotGrouped As MITAREXListBox
    Private mbApptConfirmed As Boolean
    ''' <summary>
    ''' True until the constructor finishes InitializeComponent, so both CheckStateChanged handlers
    ''' ignore events raised while the designer sets initial states.
    ''' </summary>
    Private mbLoading As Boolean = True
    Private msPersonID As String


    Public Sub New(oMisc As MITAREXMisc, oODBC As NGEPMCDB, oPlaybook As MITAREXPlayBook)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.mcMisc = oMisc
        Me.mcODBC = oODBC
        Me.mcPlaybook = oPlaybook
        mbLoading = False
        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal, for example it's
    ''' becomes it''s; every value spliced into the SQL below passes through here.
    ''' </summary>
    Private Function SqlText(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function

    ''' <summary>
    ''' Points the wrapper fields at the designer list controls and gives both the same six-column
    ''' layout; column 5 has zero width and holds the appt_id that ConfirmAppointment reads back
    ''' with TextMatrix(i, 5).
    ''' </summary>
    Private Sub MMSetupListBoxes()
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
            .UseCheckBox(0)
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With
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

    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    Private Sub MMFormUseObjects()
        'Set background image and button/object pictures in data bank
        MITAREXImages.SetupCommandButton(Me.cmdOK, String.Empty)
        MITAREXImages.SetupCommandButton(Me.cmdCancel, String.Empty)
        MITAREXImages.SetupImage(imgForm, "APPTCONFIRM")
        ' GetHicon creates an unmanaged icon handle that Icon.FromHandle does not own, so the icon
        ' is cloned into a managed copy and the handle is then freed with DestroyIcon to avoid
        ' leaking it.
        Dim hIcon As IntPtr = CType(Me.imgForm.Image, Bitmap).GetHicon
        Me.Icon = CType(Icon.FromHandle(hIcon).Clone(), Icon)
        DestroyIcon(hIcon)
    End Sub

    Public Sub MMProcessMessage(ByRef MsgID As QBCalls, ByRef objCaller As Object, ByVal ParamArray avParms() As Object)

    End Sub

    ''' <summary>
    ''' Each SetToTopTabIndex call acts on the result of the previous one, so reordering these lines
    ''' changes the resulting tab order.
    ''' </summary>
    Private Sub SetTabOrder()
        'setting the tab order on all form objects

        SetToTopTabIndex(Me.cmdCancel)
        SetToTopTabIndex(Me.cmdOK)
        SetToTopTabIndex(Me.chkConfirmUnlinked)
        SetToTopTabIndex(Me.chkConfirmLinked)
        SetToTopTabIndex(Me.lstNotGrouped)
        SetToTopTabIndex(Me.lstGrouped)

    End Sub


    ''' <summary>
    ''' Must run after MMLoadApptData because it reads ListCount. An empty list and its header
    ''' checkbox are disabled, unchecked and greyed. An unchecked chkConfirmLinked makes
    ''' ConfirmAppointment take the per-row path for linked appointments.
    ''' </summary>
    Private Sub MMPositionControls()
        'grouped list box is disabled if no items are in it
        If lstGrouped.ListCount() < 1 Then
            lstGrouped.Enabled = False
            With Me.chkConfirmLinked
                .Enabled = False
                .CheckState = CheckState.Unchecked
                .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
                .ForeColor = Color.FromName(mcMisc.mmDisabledText)
            End With
        End If

        If lstNotGrouped.ListCount() < 1 Then
            lstNotGrouped.Enabled = False
            With Me.chkConfirmUnlinked
                .Enabled = False
                .CheckState = CheckState.Unchecked
                .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
                .ForeColor = Color.FromName(mcMisc.mmDisabledText)
            End With
        End If

    End Sub

    ''' <summary>
    ''' Set True only by cmdOK_Click after a completed confirmation and reset to False in Load, so
    ''' callers read it after Go returns.
    ''' </summary>
    Public Property ActionTaken() As Boolean
        Get
            ActionTaken = mbResult
        End Get
        Set(ByVal Value As Boolean)
            mbResult = Value
        End Set
    End Property

    Public WriteOnly Property ResourceID() As String
        Set(ByVal Value As String)
            msResourceID = Value
        End Set
    End Property

    Public WriteOnly Property ApptID() As String
        Set(ByVal Value As String)
            msApptID = Value
        End Set
    End Property


    ''' <summary>
    ''' When set, Load also lists this person's other future unconfirmed appointments; when empty,
    ''' lstNotGrouped stays empty and MMPositionControls disables it.
    ''' </summary>
    Public WriteOnly Property PersonID() As String
        Set(value As String)
            msPersonID = value
        End Set
    End Property

    ''' <summary>
    ''' Selects the linked group shown in lstGrouped and updated by ConfirmAppointment; when empty
    ''' that list stays empty.
    ''' </summary>
    Public WriteOnly Property ApptLinkID() As String
        Set(ByVal Value As String)
            msApptLinkID = Value
        End Set
    End Property

    Public Property ApptConfirmed() As Boolean
        Get
            ApptConfirmed = mbApptConfirmed
        End Get
        Set(ByVal Value As Boolean)
            mbApptConfirmed = Value
        End Set
    End Property

    ''' <summary>
    ''' Entry point once the write-only properties are set; an unset or empty ApptID shows an error
    ''' instead of the dialog, and ShowDialog blocks until the form closes.
    ''' </summary>
    Public Sub Go()
        If msApptID = vbNullString Then
            mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, "")
        Else
            Me.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Asks the user to confirm, then runs two batches through DBExecManyTS, each an array filled
    ''' from index 1. The first batch covers linked appointments. With chkConfirmLinked checked, one
    ''' update marks every row with this link id; otherwise there is one update per checked
    ''' lstGrouped row. The second batch has one update per checked lstNotGrouped row. Every update
    ''' also requires enc_id is null. mbApptConfirmed is cleared first and set True only after both
    ''' batches are submitted, so answering Cancel leaves it False.
    ''' </summary>
    Private Sub ConfirmAppointment()
        Dim iResponse, i, iLoop, iLoop2 As Short
        Dim masSQLData2(,) As String
        Dim aoSQL() As MITAREXTransTSType
        Dim iCheckedCount As Short
        Dim bHavePersonID As Boolean
        Dim bIsLicensedForAmb As Boolean
        Dim ZENREROLicense As ZENREROLicense = New ZENREROLicense(mcMisc, mcODBC)


        masSQLData2 = Nothing

        mbApptConfirmed = False

        bIsLicensedForAmb = ZENREROLicense.ValidateLicense(Global.GalraNo.Shared.Licensing.License.Product.AMB)

        Beep()
        iResponse = mcMisc.ShowMessageBox("Confirm Confirmation of this Appointment(s)", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "")

        If iResponse <> MsgBoxResult.Ok Then
            Exit Sub
        End If

        ' The wait cursor is restored only at the end of the method, after both batches.
        Cursor.Current = Cursors.WaitCursor

        If chkConfirmLinked.CheckState = System.Windows.Forms.CheckState.Checked Then
            bHavePersonID = True
        Else
            bHavePersonID = False
        End If

        ' Link-wide path: the number of unconfirmed rows with this link id only sizes the array;
        ' with 3 rows the size is 6, or 7 when licensed for AMB.
        If bHavePersonID Then
            'Get the CheckedCount from the Appointments table.
            With mcTrans
                .Init()
                .Trans = "select"
                .Table = "appointments"
                .Columns = "appt_id"
                .Where = "where practice_id = '" & SqlText(CStr(mcMisc.PracticeID)) & "' and appt_link_id = '" & SqlText(msApptLinkID) & "' and confirm_ind <> 'Y'"
            End With

            ' Only mlNumRows is used from this query; the loaded appt_id values are not read.
            iResponse = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, masSQLData2, miNumCols, mlNumRows, vbNullString))

            If Not bIsLicensedForAmb Then
                iCheckedCount = iCheckedCount + (mlNumRows * 2)
            Else
                iCheckedCount = iCheckedCount + (mlNumRows * 2) + 1
            End If
        Else
            'Get lstGrouped's Checked items count
            mlNumRows = 0
            For i = 1 To lstGrouped.ListCount
                If mclstGrouped.Checked(i - 1) Then
                    mlNumRows = mlNumRows + 1
                End If
            Next
            ' Per-row path: 2 + 2 × checked rows, so 3 checked rows give a size of 8.
            iCheckedCount = iCheckedCount + 2 + (mlNumRows * 2)
        End If


        ' Index 0 is never given an object; slots 1 to iCheckedCount get fresh ones.
        ReDim aoSQL(iCheckedCount)

        For i = 1 To iCheckedCount
            aoSQL(i) = New MITAREXTransTSType()
        Next

        If bHavePersonID Then

            ' The single link-wide update goes into one extra slot after the sized ones. With 3
            ' rows, unlicensed, it lands at index 7, while slots 1 to 6 hold fresh objects with no
            ' statement assigned here.
            ReDim Preserve aoSQL(iCheckedCount + 1)
            aoSQL(iCheckedCount + 1) = New MITAREXTransTSType()
            aoSQL(iCheckedCount + 1).Sql = "update appointments set confirm_ind = 'Y' where practice_id = '" & SqlText(CStr(mcMisc.PracticeID)) & "' and appt_link_id = '" & SqlText(msApptLinkID) & "' and enc_id is null "
            aoSQL(iCheckedCount + 1).Signature = SignatureFormat.NoSignature

        Else
            ' iLoop starts at 0, and both iLoop and iLoop2 rise by one per checked row, so rows
            ' fill slots 2, 4, 6 and so on. With n checked rows the last slot is 2n, inside the 2
            ' + 2n sized above. The hidden column 5 supplies appt_id, and the link id must also
            ' match.
            iLoop2 = 1
            For i = 0 To lstGrouped.ListCount - 1
                If mclstGrouped.Checked(i) Then
                    iLoop = iLoop + 1
                    aoSQL(iLoop2 + iLoop).Sql = "update appointments set confirm_ind = 'Y' where practice_id = '" & SqlText(CStr(mcMisc.PracticeID)) & "' and appt_id = '" & SqlText(mclstGrouped.TextMatrix(i, 5, Nothing)) & "' and appt_link_id = '" & SqlText(msApptLinkID) & "' and enc_id is null "
                    aoSQL(iLoop2 + iLoop).Signature = SignatureFormat.NoSignature
                    iLoop2 = iLoop2 + 1

                End If
            Next i
        End If

        iResponse = mcMisc.Process(mcODBC.DBExecManyTS(aoSQL, False, False))

        'Get Not Linked. lstNotGrouped's Checked items count
        mlNumRows = 0
        For i = 1 To lstNotGrouped.ListCount
            If mclstNotGrouped.Checked(i - 1) Then
                mlNumRows = mlNumRows + 1
            End If
        Next
        ' The size is cumulative with the first batch, and iLoop is not reset. After k grouped
        ' rows, the unlinked rows land at k + 2, k + 4 and so on, and the last, k + 2m, stays
        ' within the new size.
        iCheckedCount = iCheckedCount + 2 + (mlNumRows * 2)

        ReDim aoSQL(iCheckedCount)
        For i = 1 To iCheckedCount
            aoSQL(i) = New MITAREXTransTSType()
        Next

        iLoop2 = 1
        For i = 0 To lstNotGrouped.ListCount - 1
            If mclstNotGrouped.Checked(i) Then
                iLoop = iLoop + 1
                ' Unlike the grouped update, this one does not filter on appt_link_id.
                aoSQL(iLoop2 + iLoop).Sql = "update appointments set confirm_ind = 'Y' where practice_id = '" & SqlText(CStr(mcMisc.PracticeID)) & "' and appt_id = '" & SqlText(mclstNotGrouped.TextMatrix(i, 5, Nothing)) & "' and enc_id is null "

                aoSQL(iLoop2 + iLoop).Signature = SignatureFormat.NoSignature
                iLoop2 = iLoop2 + 1
            End If
        Next i

        iResponse = mcMisc.Process(mcODBC.DBExecManyTS(aoSQL, False, False))

        mbApptConfirmed = True

        aoSQL = Nothing
        Cursor.Current = Cursors.Default
        ZENREROLicense = Nothing
    End Sub

    ''' <summary>
    ''' Fills the header from the appointment, then the two lists. Order matters: the person query
    ''' reads lblDate.Text, which the first query has just filled. Each list row joins the six
    ''' selected columns with tabs. A leading tab leaves checkbox column 0 empty, and date and begin
    ''' time share column 1 as date/time. masSQLData and mlNumRows are overwritten by each query.
    ''' </summary>
    Private Sub MMLoadApptData()
        Dim iRow_Renamed, iResponse As Short
        Dim i As Integer
        Dim sQuery As String

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "appointments ap, events e"
            .Columns = "appt_date, event"
            .VarColumns = "appt_date, begintime, endtime"
            .Where = "where ap.practice_id = '" & SqlText(CStr(mcMisc.PracticeID)) & "' and e.practice_id = '" & SqlText(CStr(mcMisc.PracticeID)) & "' and appt_id = '" & SqlText(msApptID) & "' and e.event_id = ap.event_id "
            .FormatCol(1) = TransTypeFormat.mmFormatDate
            .FormatCol(2) = TransTypeFormat.mmFormatDate
            .VarFormat(2) = TransTypeFormat.mmFormatTimeChar4
            .VarFormat(3) = TransTypeFormat.mmFormatTimeChar4
        End With

        ' DBTransSingle writes the first two selected columns into these labels, while the
        ' VarColumns come back through mcTrans.Vars.
        moTrans(1) = lblDate
        moTrans(2) = lblEvent
        iResponse = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
        msApptDate = Trim(mcTrans.Vars(1))
        ' Begin and end times are trimmed and joined with thru, then clipped to fit the label.
        lblApptTime.Text = Trim(mcTrans.Vars(2)) & " thru " & Trim(mcTrans.Vars(3))
        lblApptTime.Text = mcMisc.ClipText(lblApptTime.Text, lblApptTime)

        If msApptLinkID <> vbNullString Then
            'Get all appointments that link to this appointment
            With mcTrans
                .Init()
                .Trans = "select"
                .Columns = "a.appt_date, begintime, e.event, r.description, lm.location_name, a.appt_id"
                .Table = "appointments a join events e on a.practice_id = e.practice_id and " _
                    & " a.event_id = e.event_id " _
                    & "join appointment_members am on a.practice_id = am.practice_id and a.appt_id = am.appt_id and a.appt_date = am.appt_date " _
                    & "join resources r on a.practice_id = r.practice_id and am.resource_id = r.resource_id " _
                    & "join location_mstr lm on a.location_id = lm.location_id"
                ' Lists only linked appointments that are not rescheduled, not cancelled and still
                ' unconfirmed, and excludes the appointment being confirmed.
                .Where = "where a.practice_id = '" & SqlText(CStr(mcMisc.PracticeID)) _
                    & "' and a.appt_link_id = '" & SqlText(msApptLinkID) _
                    & "' and a.appt_id <> '" & SqlText(msApptID) _
                    & "' and (a.resched_ind IS NULL or a.resched_ind <> 'Y') and (a.cancel_ind IS NULL or a.cancel_ind <> 'Y') and a.confirm_ind = 'N' "
                .OrderBy = "order by a.appt_date"
                .FormatCol(1) = TransTypeFormat.mmFormatDate
                .FormatCol(2) = TransTypeFormat.mmFormatTimeChar4
            End With
            iResponse = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, vbNullString))
            If mlNumRows > 0 Then
                For iRow_Renamed = 1 To mlNumRows
                    i = iRow_Renamed
                    sQuery = vbTab & Trim(masSQLData(1, iRow_Renamed)) & "/" & Trim(masSQLData(2, iRow_Renamed)) & vbTab & Trim(masSQLData(3, iRow_Renamed)) & vbTab & Trim(masSQLData(4, iRow_Renamed)) & vbTab & Trim(masSQLData(5, iRow_Renamed)) & vbTab & Trim(masSQLData(6, iRow_Renamed))


                    With mclstGrouped
                        .AddItem(sQuery, -333)
                        ' Query rows are 1-based while list indexes are 0-based, hence i - 1;
                        ' every linked row starts checked.
                        .Checked(i - 1) = True
                    End With
                Next iRow_Renamed
            Else
                ' With no linked rows, one blank row is added, so ListCount is 1 and
                ' MMPositionControls leaves lstGrouped enabled.
                With mclstGrouped
                    sQuery = vbNullString
                    .AddItem(sQuery, -333)
                End With
            End If
        End If

        'Get all future dated appointments for the person/patient (must be same location as Appt being confirmed and NOT already confirmed )
        If msPersonID <> vbNullString Then

            With mcTrans
                .Init()
                .Trans = "select"
                .Columns = "a.appt_date, begintime, e.event, r.description, lm.location_name, a.appt_id"
                .Table = "appointments a join events e on a.practice_id = e.practice_id and " _
                    & " a.event_id = e.event_id " _
                    & "join appointment_members am on a.practice_id = am.practice_id and a.appt_id = am.appt_id and a.appt_date = am.appt_date " _
                    & "join resources r on a.practice_id = r.practice_id and am.resource_id = r.resource_id " _
                    & "join location_mstr lm on a.location_id = lm.location_id"

                ' Lists only this person's appointments on or after the displayed date that are
                ' not deleted, cancelled or rescheduled and are still unconfirmed. The date is
                ' rebuilt as YYYYMMDD from lblDate.Text for the comparison.
                .Where = "Where a.practice_id = '" & SqlText(CStr(mcMisc.PracticeID)) _
                 & "' and a.person_id = '" & SqlText(Me.msPersonID) _
                 & "' and a.appt_id <> '" & SqlText(Me.msApptID) _
                 & "' and a.appt_date >= '" & VB6.Format(lblDate.Text, "YYYYMMDD") _
                 & "' and (a.delete_ind IS NULL or a.delete_ind <> 'Y') and (a.cancel_ind IS NULL or a.cancel_ind <> 'Y') and (resched_ind IS NULL or resched_ind <> 'Y') and a.confirm_ind = 'N' "

                ' The is null arm keeps appointments with no link, since comparing a null
                ' appt_link_id with <> is not true in SQL.
                If msApptLinkID <> vbNullString Then
                    'We don't want to copy the appts linked to this appointment
                    .Where = .Where & ("and (appt_link_id <> '" & SqlText(msApptLinkID) & "' or appt_link_id is null)")
                End If

                .OrderBy = "order by a.appt_date, a.begintime"
                .FormatCol(1) = TransTypeFormat.mmFormatDate
                .FormatCol(2) = TransTypeFormat.mmFormatTimeChar4
            End With

            iResponse = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, vbNullString))
            If mlNumRows > 0 Then
                For iRow_Renamed = 1 To mlNumRows
                    i = iRow_Renamed
                    sQuery = vbTab & Trim(masSQLData(1, iRow_Renamed)) & "/" & Trim(masSQLData(2, iRow_Renamed)) & vbTab & Trim(masSQLData(3, iRow_Renamed)) & vbTab & Trim(masSQLData(4, iRow_Renamed)) & vbTab & Trim(masSQLData(5, iRow_Renamed)) & vbTab & Trim(masSQLData(6, iRow_Renamed))

                    ' Unlike lstGrouped, these rows start unchecked.
                    With mclstNotGrouped
                        .AddItem(sQuery, -333)
                    End With
                Next iRow_Renamed
            End If
        End If

    End Sub


    ''' <summary>
    ''' Mirrors the header checkbox into the list's ColumnChecked state. This checkbox also decides
    ''' whether ConfirmAppointment updates the whole link group or only the checked rows.
    ''' </summary>
    Private Sub chkConfirmLinked_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkConfirmLinked.CheckStateChanged
        If mbLoading Then Exit Sub

        If chkConfirmLinked.CheckState = System.Windows.Forms.CheckState.Checked Then
            mclstGrouped.ColumnChecked = True
        Else
            mclstGrouped.ColumnChecked = False
        End If
    End Sub

    ''' <summary>
    ''' Mirrors chkConfirmUnlinked into lstNotGrouped's ColumnChecked state; ConfirmAppointment
    ''' itself reads only the row checks of this list.
    ''' </summary>
    Private Sub chkConfirmUnLinked_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkConfirmUnlinked.CheckStateChanged
        If mbLoading Then Exit Sub
        If chkConfirmUnlinked.CheckState = System.Windows.Forms.CheckState.Checked Then
            mclstNotGrouped.ColumnChecked = True
        Else
            mclstNotGrouped.ColumnChecked = False
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Forced False so a caller reading ApptConfirmed after a cancel sees no confirmation.
        mbApptConfirmed = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' The form closes only once ConfirmAppointment completes; answering Cancel to its prompt
    ''' leaves the dialog open for another try.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ConfirmAppointment()
        If mbApptConfirmed Then
            Me.ActionTaken = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the list wrappers are configured before rows are added. MMPositionControls
    ''' runs after the data load so it sees the row counts. CheckAll runs last on the grouped list.
    ''' </summary>
    Private Sub frmApptConfirm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor

        mcMisc.SetFormDefaults(Me, True)
        SetTabOrder()
        MMFormUseObjects()
        mclstGrouped = New MITAREXListBox
        mclstNotGrouped = New MITAREXListBox
        MMSetupListBoxes()
        MMLoadApptData()
        MMPositionControls()
        'Check all that are linked to this appointment
        Call mclstGrouped.CheckAll(True)
        mbResult = False

        mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusUser, vbNullString)


        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Drops the references to the query descriptor, target controls and list wrappers once the
    ''' dialog has closed.
    ''' </summary>
    Private Sub frmApptConfirm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Array.Clear(moTrans, 0, moTrans.Length)
        mcTrans = Nothing
        mclstGrouped = Nothing
        mclstNotGrouped = Nothing
    End Sub

    ''' <summary>
    ''' Only clicks in the checkbox column are handled. AreaType 6 with Button 1 toggles the
    ''' select-all header and syncs chkConfirmLinked. Setting CheckState raises
    ''' chkConfirmLinked_CheckStateChanged, which writes the same ColumnChecked value back.
    ''' </summary>
    Private Sub lstGrouped_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstGrouped.ItemClick

        If mclstGrouped.ListCount = 0 Then
            Exit Sub
        End If
        Select Case ColNum

            Case mmCheckGrouped
                If (AreaType = 6) And (Button = 1) Then
                    'Toggle the Select All Indicator Box (0 Row, 0 Col)
                    mclstGrouped.ColumnChecked = Not mclstGrouped.ColumnChecked

                    If mclstGrouped.ColumnChecked = True Then
                        chkConfirmLinked.CheckState = System.Windows.Forms.CheckState.Checked
                    Else
                        chkConfirmLinked.CheckState = System.Windows.Forms.CheckState.Unchecked
                    End If
                    Exit Sub
                End If

                If (AreaType = 5) And (Button = 1) Then
                    'Toggle the Checkbox that represents a resource
                    mclstGrouped.Checked(Index) = Not mclstGrouped.Checked(Index)
                End If
                With mclstGrouped
                    Dim i As Short = CShort(.ListIndex)
                    If .Checked(Index) Then
                        .Checked(Index) = False
                    Else
                        .Checked(Index) = True
                    End If
                End With

                ' A click in this listbox should uncheck the Confirm All Linked Appointments unless all items are checked.
                If mclstGrouped.ColumnChecked = True Then
                    chkConfirmLinked.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    chkConfirmLinked.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Same handling as lstGrouped_ItemClick, kept in step with chkConfirmUnlinked instead; setting
    ''' its CheckState likewise raises chkConfirmUnLinked_CheckStateChanged.
    ''' </summary>
    Private Sub lstNotGrouped_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstNotGrouped.ItemClick
        ' Make sure at least one item is in the list box.
        If mclstNotGrouped.ListCount = 0 Then
            Exit Sub
        End If

        Select Case ColNum

            Case mmCheckGrouped
                If (AreaType = 6) And (Button = 1) Then
                    'Toggle the Select All Indicator Box (0 Row, 0 Col)

                    mclstNotGrouped.ColumnChecked = Not mclstNotGrouped.ColumnChecked

                    If mclstNotGrouped.ColumnChecked = True Then
                        chkConfirmUnlinked.CheckState = System.Windows.Forms.CheckState.Checked
                    Else
                        chkConfirmUnlinked.CheckState = System.Windows.Forms.CheckState.Unchecked
                    End If

                    Exit Sub
                End If

                If (AreaType = 5) And (Button = 1) Then
                    'Toggle the Checkbox that represents a resource
                    mclstNotGrouped.Checked(Index) = Not mclstNotGrouped.Checked(Index)
                End If
                With mclstNotGrouped
                    Dim i As Short = CShort(.ListIndex)
                    If .Checked(Index) Then
                        .Checked(Index) = False
                    Else
                        .Checked(Index) = True
                    End If
                End With

                ' A click in this listbox should uncheck the Confirm All Unlinked Appointments unless all items are checked.
                If mclstNotGrouped.ColumnChecked = True Then
                    chkConfirmUnlinked.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    chkConfirmUnlinked.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If
        End Select
    End Sub

End Class
