' Shows and edits a practice's current closing (process) date and its minimum override closing
' date, in one of two modes read from Mode. Go shows the form modally. The Load handler calls
' SQL("SELECT") to fill both date boxes from practice preferences and the server date, then sets
' layout and read-only state from the mode and a security check. The Change handlers set dirty
' flags that cmdOk_Click uses to pick which confirmations to show and which columns SQL("UPDATE")
' writes to practice_misc. Mode should be set before Go, because Load reads it; the default of 0
' matches neither mode constant and takes the non-current branches.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmPracticeClosing
    Inherits System.Windows.Forms.Form

    '----------------------------------------------------
    '  frmPracticeClosing
    '----------------------------------------------------

    '----------------------------------------------------
    '  Declarations
    '----------------------------------------------------

    Dim mcMisc As Misc.MITAREXMisc
    Dim mcODBC As Odbc.NGEPMCDB
    Dim mcSecurity As Security.MITAREXSecurity
    Dim mcPlaybook As Playbook.MITAREXPlayBook
    Dim mcTrans As New Odbc.MITAREXTransType
    ''' <summary>
    ''' Slots 1 and 2 hold the date controls whose values SQL("UPDATE") writes, in the same order as
    ''' the columns listed in mcTrans.Columns; slot 0 is not filled here.
    ''' </summary>
    Dim moTrans(2) As Object
    ''' <summary>
    ''' Result grid filled by DBLoadArray in cmdOk_Click, which reads column 2 (the transaction
    ''' count) of rows 1 through mlNumRows.
    ''' </summary>
    Dim masSQLData(,) As String
    Dim miNumCols As Short
    Dim mlNumRows As Integer
    ''' <summary>
    ''' Set by either Change handler when an editable field changes; it decides whether OK saves or
    ''' just closes, and whether closing asks to save.
    ''' </summary>
    Dim mbDirty As Boolean
    Dim mbThruDateDirty As Boolean
    Dim mbMinDateDirty As Boolean
    ''' <summary>
    ''' Closing date as loaded by SQL("SELECT"). Load uses it for txtThru.MinDate, for the check
    ''' against today's date, and as txtMinDate.MaxDate.
    ''' </summary>
    Dim msCurrDate As String
    Dim msMinClosingDate As String
    ''' <summary>
    ''' When True, FormClosing skips the unsaved-changes prompt.
    ''' </summary>
    Dim mbForceUnload As Boolean

    ''' <summary>
    ''' Frees the native icon handle made by Bitmap.GetHicon in Load, once the form has its own
    ''' cloned Icon.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    Public Property Dirty() As Boolean
        Get
            Dirty = mbDirty
        End Get
        Set(ByVal Value As Boolean)
            mbDirty = Value
        End Set
    End Property

    '----------------------------------------------------
    '  Object Methods
    '----------------------------------------------------

    Public Sub New(oMisc As Components.Misc.MITAREXMisc, oODBC As Components.Odbc.NGEPMCDB, oSecurity As Components.Security.MITAREXSecurity, oPlaybook As Components.Playbook.MITAREXPlayBook)
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        mcMisc = oMisc
        mcODBC = oODBC
        mcSecurity = oSecurity
        mcPlaybook = oPlaybook
    End Sub

    Private Sub SetTabOrder()
        txtThru.TabIndex = 0
        txtMinDate.TabIndex = 1
        cmdOK.TabIndex = 2
        cmdCancel.TabIndex = 3
    End Sub

    Sub Go()
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Handles both database steps. "SELECT" loads both dates into the text boxes and remembers
    ''' them. "UPDATE" writes the edited dates to the practice's practice_misc row. Any other
    ''' Activity does nothing.
    ''' </summary>
    Private Sub SQL(ByRef Activity As String)
        Dim X As Short
        Dim sDate As String

        Select Case Activity

            Case "UPDATE"

                ' In current mode the closing date is always written. The override column is
                ' appended only when that field changed, so Columns becomes "current_closing_date,
                ' min_override_closing_date" and moTrans(2) and FormatCol(2) line up with the
                ' second column.
                If Mode = Me.mmModePracClosingCurrent Then
                    With mcTrans
                        .Init()
                        .Table = "practice_misc"
                        .Trans = "update"
                        .Columns = "current_closing_date"
                        .Signature = Odbc.SignatureFormat.mmSigPartial
                        moTrans(1) = txtThru
                        .FormatCol(1) = Odbc.TransTypeFormat.mmFormatDate
                        If mbMinDateDirty Then
                            .Columns = .Columns & ", min_override_closing_date"
                            moTrans(2) = txtMinDate
                            .FormatCol(2) = Odbc.TransTypeFormat.mmFormatDate
                        End If
                        ' Single quotes in the practice ID are doubled so the ID stays inside the
                        ' SQL string literal.
                        .Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
                    End With
                    X = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                ElseIf Mode = Me.mmModePracClosingOverride Then
                    With mcTrans
                        .Init()
                        .Table = "practice_misc"
                        .Trans = "update"
                        .Columns = "min_override_closing_date"
                        .Signature = Odbc.SignatureFormat.mmSigPartial
                        moTrans(1) = txtMinDate
                        .FormatCol(1) = Odbc.TransTypeFormat.mmFormatDate
                        .Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
                    End With
                    X = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                End If

            Case "SELECT"
                sDate = GetPracClosingDate("MM/DD/YYYY")

                ' Falls back to the server's current date, formatted for display, when no closing
                ' date comes back.
                If sDate = vbNullString Then
                    txtThru.Text = mcODBC.DBFormat(mcODBC.DBGetDateTime("YYYYMMDD"), Odbc.TransTypeFormat.mmFormatDate, True)
                Else
                    txtThru.Text = sDate
                End If

                If txtThru.Text = vbNullString Then
                    Me.msCurrDate = vbNullString
                Else
                    Me.msCurrDate = txtThru.Text
                End If

                ' The minimum override date is read straight from the practice preference and kept
                ' in msMinClosingDate, which Load uses to refill txtMinDate.
                sDate = mcODBC.DBFormat(mcODBC.GetPracticePref(App.PreferenceKeyID.mmMinOverrideClosingDate, False), Odbc.TransTypeFormat.mmFormatDate, True)
                txtMinDate.Text = sDate
                msMinClosingDate = sDate
        End Select

    End Sub

    ''' <summary>
    ''' Returns True in override mode without checking anything. Otherwise it caps txtThru at the
    ''' server's current date, runs mcMisc.ValidateForm on the date field and its label (only index
    ''' 1 of each array is filled), and, when bFlag is True and something changed, rejects a closing
    ''' date later than today.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean

        Dim avData(1) As Object
        Dim avLabel(1) As Object
        Dim bValid As Boolean

        If Mode = Me.mmModePracClosingOverride Then bValid = True : GoTo Fin

        avLabel(1) = lblDate
        avData(1) = txtThru
        txtThru.MaxDate = mcODBC.DBGetDateTime("MM/DD/YYYY")

        If mcMisc.ValidateForm(avData, avLabel, bFlag) Then
            bValid = True
            If mbDirty Then
                If bFlag And (DateValue(txtThru.Text) > DateValue(txtThru.MaxDate)) Then
                    mcMisc.ShowMessageBox("Close date cannot be greater than the current date.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                    bValid = False
                End If

            End If
        Else
            bValid = False
        End If
        System.Array.Clear(avData, 0, avData.Length)
        System.Array.Clear(avLabel, 0, avLabel.Length)
Fin:
        ValidateData = bValid

    End Function


    '----------------------------------------------------
    '  GUI Events
    '----------------------------------------------------


    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Validates, then either closes when nothing changed or confirms each change and saves. Any
    ''' confirmation answered with anything other than OK (result 1) leaves the form open with
    ''' mbDirty still True, which FormClosing relies on.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim X, iUnposted As Short
        If Not ValidateData(True) Then Exit Sub

        If Not mbDirty Then

            cmdCancel_Click(cmdCancel, New EventArgs())

        Else

            If (Me.Mode = Me.mmModePracClosingCurrent) Then
                If mbThruDateDirty Then
                    X = mcMisc.ShowMessageBox("Confirm changing process date to " & VB6.Format(txtThru.Text, "LONG DATE") & "?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "")
                    If X <> 1 Then Exit Sub

                    ' Check for unposted batches
                    With mcTrans
                        .Init()
                        .Trans = "select"
                        ' The RIGHT JOIN keeps every batch of the practice even when it has no
                        ' transactions; count(t.batch_nbr) then gives 0 for that batch.
                        .Table = "transactions t RIGHT JOIN batches b ON t.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' AND t.batch_nbr = b.batch_nbr AND t.batch_date = b.batch_date "
                        .Columns = "b.batch_nbr, transcount = count(t.batch_nbr)"
                        ' Only batches with no posted date that are not flagged as deleted are
                        ' returned, one row per batch number and date.
                        .Where = "where b.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and (b.posted_date IS NULL OR b.posted_date = '') and (b.delete_ind IS NULL OR b.delete_ind <> 'Y')"
                        .OrderBy = "group by b.batch_nbr, b.batch_date order by b.batch_nbr, b.batch_date "
                    End With
                    X = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing))
                    If mlNumRows > 0 Then
                        iUnposted = 0
                        For X = 1 To mlNumRows
                            ' A count is never negative, so every returned row passes this test.
                            ' iUnposted ends up equal to the number of unposted batches, including
                            ' empty ones.
                            If Val(VB.Trim(masSQLData(2, X))) >= 0 Then
                                iUnposted = iUnposted + 1
                            End If
                        Next X
                        If iUnposted > 0 Then
                            X = mcMisc.ShowMessageBox("Confirm closing with " & VB.Trim(iUnposted) & " unposted batches?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "")
                            If X <> 1 Then Exit Sub
                        End If
                    End If
                End If
            End If

            ' Asked in either mode, after the closing-date checks, so the user confirms each
            ' changed date separately.
            If mbMinDateDirty Then
                X = mcMisc.ShowMessageBox("Confirm changing minimum override process date to " & VB6.Format(txtMinDate.Text, "LONG DATE") & "?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "")
                If X <> 1 Then Exit Sub
            End If

            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            SQL("UPDATE")
            ' The practice preference cache is reset after the write, so later GetPracticePref
            ' calls, including GetPracClosingDate, read the new dates.
            mcODBC.ResetCache(App.PrefCacheID.mmCacheIDPracticePrefs)
            ' The flags are cleared before Close so that FormClosing does not prompt to save
            ' again.
            mbDirty = False
            mbThruDateDirty = False
            mbMinDateDirty = False
            Me.Close()
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

        End If
    End Sub

    Private Sub frmPracticeClosing_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        SetTabOrder()

        mcMisc.SetFormDefaults(Me, True)

        Images.MITAREXImages.SetupCommandButton(cmdCancel, "")
        Images.MITAREXImages.SetupCommandButton(cmdOK, "")
        Images.MITAREXImages.SetupImage(imgForm, "PRACTICECLOSING")

        Dim hIcon As IntPtr = CType(imgForm.Image, System.Drawing.Bitmap).GetHicon()
        Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)

        ' Must run before the mode-specific layout below, which reads msCurrDate and
        ' msMinClosingDate.
        SQL("SELECT")


        If Me.Mode = Me.mmModePracClosingCurrent Then
            With txtThru
                If Not Me.msCurrDate = vbNullString Then
                    ' A new closing date must fall after the stored one. For example, a stored
                    ' date of the 15th gives a minimum of the 16th. Without a stored date the
                    ' floor is 1/1/1990.
                    .MinDate = VB6.Format(DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, CDate(Me.msCurrDate)), "mm/dd/yyyy")
                Else
                    .MinDate = "1/1/1990"
                End If
                ' txtThru.Text holds the same date as msCurrDate, so this lowers MinDate back to
                ' the loaded date; otherwise the shown value would sit below the minimum.
                If CDate(.Text) < .MinDate Then .MinDate = CDate(.Text)
            End With
            Me.Text = "Practice Closing"
            ' When the stored closing date is already today, the field is locked, because
            ' ValidateData does not allow a date later than today anyway.
            If Me.msCurrDate = mcODBC.DBGetDateTime("MM/DD/YYYY") Then
                With txtThru
                    .Text = Me.msCurrDate
                    .BackColor = System.Drawing.Color.FromName(mcMisc.mmDisabledBackground)
                    .ForeColor = System.Drawing.Color.FromName(mcMisc.mmDisabledText)
                    .ReadOnly = True
                    .TabStop = False
                    .Visible = True
                End With
            End If
        Else
            Me.Text = "Minimum Override Process Date"
            lblDate.Visible = False
            txtThru.Visible = False
        End If

        ' Users with this permission may edit the override date. In override mode it moves to the
        ' top, since txtThru and its label are hidden. In both modes its MaxDate is the current
        ' closing date.
        If (mcSecurity.CheckOperation(Security.PermPosOperation.ngMinOverrideClosingDateSecure)) Then

            If Me.Mode = Me.mmModePracClosingOverride Then
                lblMinDate.SetBounds(VB6.TwipsToPixelsX(120), VB6.TwipsToPixelsY(120), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
                With txtMinDate
                    .Text = Me.msMinClosingDate
                    .MaxDate = Me.msCurrDate
                    .SetBounds(VB6.TwipsToPixelsX(120), VB6.TwipsToPixelsY(330), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
                End With
            Else
                lblMinDate.SetBounds(VB6.TwipsToPixelsX(120), VB6.TwipsToPixelsY(750), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
                With txtMinDate
                    .Text = Me.msMinClosingDate
                    .MaxDate = Me.msCurrDate
                    .SetBounds(VB6.TwipsToPixelsX(120), VB6.TwipsToPixelsY(960), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
                End With
            End If

        Else
            ' Without the permission the field is shown read-only in the disabled colors. The
            ' Change handlers test this background color to ignore changes to it.
            With txtMinDate
                .Text = Me.msMinClosingDate
                .BackColor = System.Drawing.Color.FromName(mcMisc.mmDisabledBackground)
                .ForeColor = System.Drawing.Color.FromName(mcMisc.mmDisabledText)
                .ReadOnly = True
                .TabStop = False
            End With
        End If

        ' Called with False to set txtThru.MaxDate without showing messages. The flags are then
        ' cleared because setting Text above fired the Change handlers and marked the form dirty.
        ValidateData(False)
        mbDirty = False
        mbThruDateDirty = False
        mbMinDateDirty = False
        mbForceUnload = False

        mcPlaybook.MMStatusMsg(Playbook.StatusMsgCalls.mmStatusReady, vbNullString)
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
    End Sub

    Private Sub frmPracticeClosing_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel is a local copy that the Finally block writes back, so the early Exit Sub paths
        ' still apply their choice to the close.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        If mbForceUnload Then Exit Sub

        Try

            Dim X As Short
            ' Yes runs the OK logic. If mbDirty is still set afterwards, because validation failed
            ' or a confirmation was declined, the close is cancelled. No closes without saving,
            ' and Cancel keeps the form open.
            If mbDirty Then
                X = mcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "")
                Select Case X
                    Case MsgBoxResult.Cancel
                        Cancel = True
                        Exit Sub
                    Case MsgBoxResult.No
                        Exit Sub
                    Case Else
                        cmdOk_Click(cmdOK, New EventArgs())
                        If mbDirty Then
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
    End Sub

	Private Sub frmPracticeClosing_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

		' Releases the controls held in moTrans and the transaction object once the form is
		' closed.
		Array.Clear(moTrans, 0, moTrans.Length)
		mcTrans = Nothing


	End Sub

	Private Sub txtMinDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMinDate.Change
        ' The background is compared as an OLE color string with mcMisc.mmDisabledBackground, so
        ' edits to fields locked in Load do not mark the form dirty.
        If Not (System.Drawing.ColorTranslator.ToOle(txtMinDate.BackColor).ToString = mcMisc.mmDisabledBackground) Then
            mbMinDateDirty = True
            mbDirty = True
        End If

    End Sub

	Private Sub txtThru_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtThru.Change

        If Not (System.Drawing.ColorTranslator.ToOle(txtThru.BackColor).ToString = mcMisc.mmDisabledBackground) Then
            mbThruDateDirty = True
            mbDirty = True
        End If

    End Sub
    Public Property Mode() As Byte
        Get
            Mode = myMode
        End Get
        Set(ByVal Value As Byte)
            myMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Mode value for editing the current closing date, together with the override date when
    ''' permitted.
    ''' </summary>
    Public ReadOnly Property mmModePracClosingCurrent() As Byte
        Get
            mmModePracClosingCurrent = 3
        End Get
    End Property

    ''' <summary>
    ''' Mode value for editing only the minimum override date. In this mode txtThru is hidden and
    ''' ValidateData always passes.
    ''' </summary>
    Public ReadOnly Property mmModePracClosingOverride() As Byte
        Get
            mmModePracClosingOverride = 4
        End Get
    End Property

    Private Sub txtThru_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtThru.Leave


        ' After a valid, changed closing date is entered, the override date's upper bound follows
        ' it, so the override date cannot pass the new closing date.
        If mbThruDateDirty And IsDate(txtThru.Text) Then
            txtMinDate.MaxDate = txtThru.Text
        End If

    End Sub

    Private myMode As Byte

    '********************************************************************************************
    ' 			           This function get the practice closing date
    ' Description:      When the NGCurrDateThruIs true, call the server date, otherwise use the
    '                   current_processing_date preference
    ' Parameter:        sFormat,optional, the format to retrieve with. Default is YYYYMMDD
    ' Returns:          Pactice closing date in sFormat
    '********************************************************************************************
    Function GetPracClosingDate(Optional ByVal sFormat As Object = Nothing) As String

        Dim retDate As String = String.Empty
        Dim fmtDate As String = String.Empty
        Dim sProcDate As String = String.Empty

        ' Without a format, the result uses YYYYMMDD, the form that DBGetDateTime accepts
        ' elsewhere here.
        If IsNothing(sFormat) Then
            fmtDate = "YYYYMMDD"
        Else
            fmtDate = sFormat
        End If

        ' When the auto-close preference (mmAutoCloseInd) is set, the server date is used and the stored processing date
        ' is ignored.
        If mcODBC.GetPracticePref(App.PreferenceKeyID.mmAutoCloseInd, False) Then
            retDate = mcODBC.DBGetDateTime(fmtDate)
        Else
            sProcDate = mcODBC.GetPracticePref(App.PreferenceKeyID.mmCurrentClosingDate, False)
            ' When no processing date is stored, the server date is used just as in the auto-close
            ' case.
            If sProcDate = vbNullString Then
                retDate = mcODBC.DBGetDateTime(fmtDate)
            Else
                ' The mask inserts slashes after the fourth and sixth digits of the stored value
                ' so that VB6.Format can read it as a date before converting it to fmtDate.
                retDate = VB6.Format(sProcDate, "####/##/##")
                retDate = VB6.Format(retDate, fmtDate)
            End If
        End If
        Return retDate

    End Function

End Class
