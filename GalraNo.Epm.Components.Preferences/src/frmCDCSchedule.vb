' Edits one row of imm_cdc_schedule: a vaccine group picked from the distinct display names of
' vw_fdb_vaccines, a start and end age stored as whole months, a sex code of B, M or F, a note,
' and a hide flag stored in delete_ind as Y or N. The caller sets Mode and KeyID, which is written
' as practice_id. In edit mode the caller also sets the stored row's GroupName, StartAge, EndAge,
' Sex, Note and Hidden, then calls Go to show the form modally. Load fills the controls while
' mbLoad keeps the change handlers from setting mbDirty. OK and Next validate, reject overlapping
' rows, insert or update through the shared mcTrans, and post a refresh to the list whose handle
' came in through SearchListHandle.
Option Strict On
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.Images

Friend Class frmCDCSchedule
    Inherits Base.NGEPMBaseForm

    ''' <summary>
    ''' One transaction description is shared by every select, insert and update here; each method
    ''' calls Init before filling it, so one query must finish before the next starts.
    ''' </summary>
    Private mcTrans As New MITAREXTransType
    ''' <summary>
    ''' Passed alongside mcTrans to DBTransSingle for both the insert and the update.
    ''' </summary>
    Private moTrans(3) As Object
    Private meMode As FormModes
    Private msKeyID As String
    ''' <summary>
    ''' Sent with every QB_REFRESHSEARCHLIST message, so it must be set before the form is shown.
    ''' </summary>
    Private mlHandle As Integer
    ''' <summary>
    ''' The key values of the stored row being edited: the update and the who-when query use them in
    ''' their WHERE clauses, and IsCDCDuplicate uses them to recognise that row. StartAge and EndAge
    ''' go through CInt, so in edit mode they must hold whole numbers.
    ''' </summary>
    Private msGroupName As String

    Private msStartAge As String
    Private msEndAge As String
    Private msSex As String
    Private msNote As String
    Private mbHide As Boolean


    ''' <summary>
    ''' Set only when the user toggles chkHide after loading. It is passed to HideList and lets
    ''' IsCDCDuplicate accept an edit where only the hide box changed.
    ''' </summary>
    Dim mbHideDirtyFlag As Boolean
    Dim miHideCheckBox As Short

    ''' <summary>
    ''' mbDirty records any user change after loading. mbLoad is True only while Load runs, so
    ''' filling the controls does not count as a change. mbFlag starts True and is cleared by a
    ''' failed add or update, which keeps OK from closing and Next from clearing.
    ''' </summary>
    Dim mbDirty As Boolean
    Dim mbLoad As Boolean
    Dim mbFlag As Boolean

    Private oMisc As MITAREXMisc

    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' Set by IsCDCDuplicate only when an overlapping row is found, so the duplicate message is not
    ''' shown after a database error, which also returns True.
    ''' </summary>
    Dim mbIsHidden As Boolean
    Dim mbInvalid As Boolean
    ''' <summary>
    ''' Becomes True only when OK closes the form after a save; exposed through Result.
    ''' </summary>
    Dim msResult As Boolean
    ''' <summary>
    ''' Flipped on each At Birth change rather than read from the check box; while True, GetStartAge
    ''' and GetEndAge both return 0.
    ''' </summary>
    Dim mbAtBirth As Boolean

    Enum FormModes
        mmModeNew = 0
        mmModeEdit = 1
    End Enum

    Public WriteOnly Property SearchListHandle() As Integer
        Set(ByVal Value As Integer)
            mlHandle = Value
        End Set
    End Property

    Public Property Mode() As FormModes
        Get
            Mode = meMode
        End Get
        Set(ByVal Value As FormModes)
            meMode = Value
        End Set
    End Property

    Public Property KeyID() As String
        Get
            KeyID = msKeyID
        End Get
        Set(ByVal Value As String)
            msKeyID = Value
        End Set
    End Property

    Public Property GroupName() As String
        Get
            GroupName = msGroupName
        End Get
        Set(ByVal Value As String)
            msGroupName = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the age as a month count in text, for example "18" for one year six months.
    ''' </summary>
    Public Property StartAge() As String
        Get
            StartAge = msStartAge
        End Get
        Set(ByVal Value As String)
            msStartAge = Value
        End Set
    End Property

    Public Property EndAge() As String
        Get
            EndAge = msEndAge
        End Get
        Set(ByVal Value As String)
            msEndAge = Value
        End Set
    End Property
    Public Property Sex() As String
        Get
            Sex = msSex
        End Get
        Set(ByVal Value As String)
            msSex = Value
        End Set
    End Property
    Public Property Note() As String
        Get
            Note = msNote
        End Get
        Set(ByVal Value As String)
            msNote = Value
        End Set
    End Property

    Public Property Hidden() As Boolean
        Get
            Hidden = mbHide
        End Get
        Set(ByVal Value As Boolean)
            mbHide = Value
        End Set
    End Property

    ''' <summary>
    ''' True only after OK saved and closed the form; it stays False after a cancel or a close
    ''' without saving.
    ''' </summary>
    Public ReadOnly Property Result() As Boolean
        Get
            Result = msResult
        End Get
    End Property

    ''' <summary>
    ''' ShowDialog blocks, so Result can be read as soon as Go returns.
    ''' </summary>
    Public Sub Go()
        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' Close raises FormClosing, which still asks about unsaved changes when mbDirty is set.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Every rejection, whether by validation, HideList or the duplicate check, exits with mbDirty
    ''' still True. FormClosing relies on that when it calls this handler to decide whether to keep
    ''' the form open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim sSex As String

        ' The check state is captured before HideList is called, because HideList receives it.
        miHideCheckBox = CShort(chkHide.CheckState)

        If mbDirty Then
            If ValidateData(True) Then
                If rbnBoth.Checked Then
                    sSex = "B"
                ElseIf rbnMale.Checked Then
                    sSex = "M"
                Else
                    sSex = "F"
                End If
                If Not gcMisc.HideList(cboVaccineGrps.Text, mbHideDirtyFlag, miHideCheckBox) Then
                    Exit Sub
                End If

                ' The ages are compared as total months, so 1 year 6 months is passed as 18.
                If IsCDCDuplicate(cboVaccineGrps.Text, GetStartAge(), GetEndAge(), sSex) Then
                    If mbInvalid = True Then
                        gcMisc.ShowMessageBox(cboVaccineGrps.Text & " already exists in this list. If group is same:" & vbNewLine & "- Start Age and End age cannot be in the same range." & vbNewLine & "- Sex entered cannot be the same." & vbNewLine & "- The record is hidden.", MsgBoxStyle.Information, "")
                    End If
                    Exit Sub
                End If


                If meMode = FormModes.mmModeNew Then
                    AddCDCSchedule()
                ElseIf meMode = FormModes.mmModeEdit Then
                    UpdateCDCSchedule()
                End If

                ' This refresh is posted after the add or update whether or not it failed, since
                ' mbFlag is not tested here.
                gcPlaybook.MMPostMessage(QBCalls.QB_REFRESHSEARCHLIST, Me, mlHandle)
            Else
                Exit Sub
            End If
        End If

        ' Nothing changed, so the form closes with Result left False. Otherwise mbDirty is cleared
        ' before Close so that FormClosing does not prompt again. If the save failed, mbFlag is
        ' False and the form stays open.
        If Not mbDirty Then
            cmdCancel_Click(cmdCancel, New System.EventArgs())
        Else
            If mbFlag Then
                msResult = mbDirty
                mbDirty = False
                Me.Close()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs the same checks as OK but only inserts in new mode, which is the only mode where Load
    ''' shows this button. It then clears the form for another entry without closing.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        miHideCheckBox = CShort(chkHide.CheckState)
        Dim iValid As Short
        Dim sSex As String

        If mbDirty Then
            If ValidateData(True) Then
                If rbnBoth.Checked Then
                    sSex = "B"
                ElseIf rbnMale.Checked Then
                    sSex = "M"
                Else
                    sSex = "F"
                End If
                If Not gcMisc.HideList(cboVaccineGrps.Text, mbHideDirtyFlag, miHideCheckBox) Then
                    Exit Sub
                End If

                If IsCDCDuplicate(cboVaccineGrps.Text, GetStartAge(), GetEndAge(), sSex) Then
                    If mbInvalid = True Then
                        gcMisc.ShowMessageBox(cboVaccineGrps.Text & " already exists in this list. If group is same:" & vbNewLine & "- Start Age and End age cannot be in the same range." & vbNewLine & "- Sex entered cannot be the same." & vbNewLine & "- The record is hidden.", MsgBoxStyle.Information, "")
                    End If
                    Exit Sub
                End If

                If meMode = FormModes.mmModeNew Then
                    AddCDCSchedule()
                End If

                ' ClearControls runs with mbLoad False, so its changes fire the handlers and set
                ' mbDirty again; mbDirty is therefore reset after the clear.
                If mbFlag Then
                    ClearControls()
                    gcPlaybook.MMPostMessage(QBCalls.QB_REFRESHSEARCHLIST, Me, mlHandle)
                    mbDirty = False
                End If
                ' Reruns the validation with False on the cleared form, the same call Load makes
                ' once the controls are filled.
                iValid = CShort(ValidateData(False))
                cboVaccineGrps.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the who-when details for the stored row. The row is selected by the values loaded into
    ''' the form, not the edited ones, which is why the button is enabled only in edit mode.
    ''' </summary>
    Private Sub cmdWhoWhen_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWhoWhen.ClickEvent
        Dim oTrans As New MITAREXTransType
        Dim oWhoWhen As New MITAREXWhoWhen(gcMisc, gcOdbc)

        With oTrans

            .Init()
            .Table = "imm_cdc_schedule"
            ' This selects by the values loaded into the dialog and, like the update, filters on
            ' practice_id.
            .Where = "WHERE vaccine_group = '" & gcOdbc.DBCheckSingleQuotes(msGroupName) & "' AND start_age = '" & gcOdbc.DBCheckSingleQuotes(msStartAge) & "' AND end_age = '" & _
                     gcOdbc.DBCheckSingleQuotes(msEndAge) & "' AND sex = '" & gcOdbc.DBCheckSingleQuotes(msSex) & "' AND practice_id = '" & gcOdbc.DBCheckSingleQuotes(msKeyID) & "' "

        End With

        With oWhoWhen
            .TransObject = oTrans
            .Go()
        End With

        oTrans = Nothing
        oWhoWhen = Nothing
    End Sub

    ''' <summary>
    ''' Posts a refresh on every close, including a cancel. After an OK save the list therefore
    ''' receives two refresh messages.
    ''' </summary>
    Private Sub frmCDCSchedule_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        gcPlaybook.MMPostMessage(QBCalls.QB_REFRESHSEARCHLIST, Me, mlHandle)
    End Sub

    ''' <summary>
    ''' Cancel is copied from the event arguments and written back in Finally, so every exit path,
    ''' including the early Exit Subs, applies the chosen value.
    ''' </summary>
    Private Sub frmCDCSchedule_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim iAns As Short

        ' Before mbDirty is checked, focus is moved to cmdCancel and pending window messages are
        ' processed.
        If UnloadMode = System.Windows.Forms.CloseReason.None Then
            If cmdCancel.Visible Then
                cmdCancel.Focus()
                System.Windows.Forms.Application.DoEvents()
            Else
                gcMisc.ShowMessageBox("An unexpected event has occurred." & vbCrLf & gcMisc.ErrorContactMsg, MsgBoxStyle.Critical, "")
            End If
        End If

        Try

            If mbDirty Then
                ' A Cancel answer keeps the form open, and a No answer closes it without saving.
                ' Any other answer runs the OK path.
                iAns = gcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.OKCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "")
                If iAns = MsgBoxResult.Cancel Then
                    Cancel = True
                    Exit Sub
                ElseIf iAns = MsgBoxResult.No Then
                    Exit Sub
                Else
                    ' If the OK path could not save, for example because of a validation failure
                    ' or an overlapping row, mbDirty is still True and the close is cancelled.
                    cmdOK_Click(cmdOK, New System.EventArgs())
                    If mbDirty Then
                        Cancel = True
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
            Throw ex
        Finally
            eventArgs.Cancel = Cancel
        End Try
    End Sub

    ''' <summary>
    ''' mbLoad is set before any control is filled, so the change handlers skip marking the form
    ''' dirty. ValidateData and the final mbDirty = False then leave the form clean.
    ''' </summary>
    Private Sub frmCDCSchedule_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        SetTabOrder()

        gcMisc.SetFormDefaults(Me, True)

        mbLoad = True
        mbFlag = True
        mbHideDirtyFlag = False

        mcMisc = oMisc

        With gcMisc

            '===== Set image of Image control from ImageList =====
            Images.MITAREXImages.SetupCommandButton(cmdOK, "")
            Images.MITAREXImages.SetupCommandButton(cmdCancel, "")
            Images.MITAREXImages.SetupCommandButton(cmdWhoWhen, "WHOWHEN")
            Images.MITAREXImages.SetupImage(imgHide, "GROUCHO")
            Images.MITAREXImages.SetupImage(imgCDCSchedule, "CDCSCHEDULE")

        End With

        ' GetHicon creates an unmanaged icon handle that Icon.FromHandle does not take ownership
        ' of. A clone is kept as the form icon, and the handle is released with DestroyIcon.
        Dim hIcon As IntPtr = CType(imgCDCSchedule.Image, System.Drawing.Bitmap).GetHicon
        Using oIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
            Me.Icon = CType(oIcon.Clone(), System.Drawing.Icon)
        End Using
        DestroyIcon(hIcon)

        ' The group list must be filled before LoadCDCSchedule, so that ComboFindString can select
        ' the stored group.
        LoadVaccineGroupNames()

        ' In edit mode the group combo is locked, because the group name is part of the key in the
        ' update's WHERE clause.
        If meMode = FormModes.mmModeNew Then
            Me.Text = "Add Vaccine Schedule"
            cmdNext.Visible = True
            cboVaccineGrps.Enabled = True

            cmdWhoWhen.Enabled = False
            cmdWhoWhen.Visible = False

        ElseIf meMode = FormModes.mmModeEdit Then
            Me.Text = "Update Vaccine Schedule"
            cmdNext.Visible = False
            cboVaccineGrps.Enabled = False

            cmdWhoWhen.Enabled = True
            cmdWhoWhen.Visible = True

            LoadCDCSchedule()
        End If

        ValidateData(False)
        mbDirty = False
        mbLoad = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub cboVaccineGrps_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboVaccineGrps.Change
        If Not mbLoad Then
            mbDirty = True
        End If
    End Sub

    Private Sub cboVaccineGrps_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboVaccineGrps.ClickEvent
        If Not mbLoad Then
            mbDirty = True
        End If
    End Sub

    ''' <summary>
    ''' The handler toggles mbAtBirth and each spinner's Enabled state instead of reading Checked,
    ''' so they stay in step only while every state change passes through here. The exception is
    ''' LoadCDCSchedule, which repeats the same toggle because this handler is skipped during
    ''' loading. Zeroing the spinners means that unchecking At Birth restarts the range at 0.
    ''' </summary>
    Private Sub chkAtBirth_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAtBirth.CheckStateChanged
        If Not mbLoad Then
            mbDirty = True
            mbAtBirth = Not mbAtBirth
            spnStartYears.Value = 0
            spnEndYears.Value = 0
            spnStartMonths.Value = 0
            spnEndMonths.Value = 0
            spnStartYears.Enabled = Not spnStartYears.Enabled
            spnEndYears.Enabled = Not spnEndYears.Enabled
            spnStartMonths.Enabled = Not spnStartMonths.Enabled
            spnEndMonths.Enabled = Not spnEndMonths.Enabled

        End If

    End Sub


    Private Sub spnStartYears_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spnStartYears.ValueChanged
        If Not mbLoad Then
            mbDirty = True
        End If
    End Sub

    Private Sub spnStartMonths_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spnStartMonths.ValueChanged
        If Not mbLoad Then
            mbDirty = True
        End If
    End Sub
    Private Sub spnEndYears_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spnEndYears.ValueChanged
        If Not mbLoad Then
            mbDirty = True
        End If
    End Sub
    Private Sub spnEndMonths_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spnEndMonths.ValueChanged
        If Not mbLoad Then
            mbDirty = True
        End If
    End Sub

    Private Sub rbnBoth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnBoth.CheckedChanged
        If Not mbLoad Then
            mbDirty = True
        End If
    End Sub
    Private Sub rbnMale_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnMale.CheckedChanged
        If Not mbLoad Then
            mbDirty = True
        End If
    End Sub
    Private Sub rbnFemale_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnFemale.CheckedChanged
        If Not mbLoad Then
            mbDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Also marks the hide flag as changed, which HideList and IsCDCDuplicate read.
    ''' </summary>
    Private Sub chkHide_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHide.CheckStateChanged
        If Not mbLoad Then
            mbHideDirtyFlag = True
            mbDirty = True
        End If
    End Sub
#Region "Client-defined Procedures"

    ''' <summary>
    ''' Controls are listed from cmdCancel back to cboVaccineGrps, each passed in turn to
    ''' SetToTopTabIndex.
    ''' </summary>
    Private Sub SetTabOrder()
        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(cmdWhoWhen)
        SetToTopTabIndex(chkHide)
        SetToTopTabIndex(txtNote)
        SetToTopTabIndex(rbnFemale)
        SetToTopTabIndex(rbnMale)
        SetToTopTabIndex(rbnBoth)
        SetToTopTabIndex(chkAtBirth)
        SetToTopTabIndex(spnEndMonths)
        SetToTopTabIndex(spnEndYears)
        SetToTopTabIndex(spnStartMonths)
        SetToTopTabIndex(spnStartYears)
        SetToTopTabIndex(cboVaccineGrps)
    End Sub


    ''' <summary>
    ''' The month check runs only after the user has changed something and At Birth is unchecked.
    ''' For example, a start of 2 years 0 months (24) with an end of 1 year 6 months (18) is
    ''' rejected. Equal values, including 0 and 0, pass because only "less than" is refused. The
    ''' required-field check then runs through ValidateForm on element 1 of each two-element array.
    ''' </summary>
    Private Function ValidateData(ByVal bFlag As Boolean) As Boolean
        Dim eControlType(1) As Object
        Dim oControl(1) As Object
        Dim iStart As Integer
        Dim iEnd As Integer

        If Not mbLoad Then
            If mbDirty Then
                If Not chkAtBirth.Checked Then
                    iStart = CInt((spnStartYears.Value * 12) + spnStartMonths.Value)
                    iEnd = CInt((spnEndYears.Value * 12) + spnEndMonths.Value)
                    If iEnd < iStart Then
                        gcMisc.ShowMessageBox("End age cannot be zero or less than Start age, unless 'At Birth' is checked.", MsgBoxStyle.OKOnly, "CDC Schedule Error")
                        Return False
                    End If

                End If

            End If
        End If

        eControlType(1) = cboVaccineGrps
        oControl(1) = lblVaccineGrpName

        ' The parentheses pass each array ByVal, so ValidateForm cannot replace the local array
        ' variables.
        ValidateData = gcMisc.ValidateForm((eControlType), (oControl), bFlag)
        Array.Clear(eControlType, 0, eControlType.Length)
        Array.Clear(oControl, 0, oControl.Length)

    End Function

    ''' <summary>
    ''' These assignments fire the change handlers, and unchecking At Birth also flips mbAtBirth
    ''' back. The explicit Enabled = True lines then force the spinners on whatever state the toggle
    ''' left.
    ''' </summary>
    Private Sub ClearControls()
        cboVaccineGrps.ListIndex = -1
        chkAtBirth.CheckState = System.Windows.Forms.CheckState.Unchecked
        spnStartYears.Value = 0
        spnEndYears.Value = 0
        spnStartMonths.Value = 0
        spnEndMonths.Value = 0
        spnStartYears.Enabled = True
        spnEndYears.Enabled = True
        spnStartMonths.Enabled = True
        spnEndMonths.Enabled = True

        rbnBoth.Checked = True
        chkHide.CheckState = System.Windows.Forms.CheckState.Unchecked

        txtNote.Text = String.Empty

    End Sub

    ''' <summary>
    ''' Reads every row of the group, from all practices, and compares only those with the same
    ''' practice_id. Sex codes conflict when they are equal, or when one is B and the other is M or
    ''' F; M and F never conflict.
    ''' </summary>
    Private Function IsCDCDuplicate(ByVal groupName As String, ByVal startAge As Integer, ByVal endAge As Integer, ByVal sex As String) As Boolean

        mbInvalid = False
        Dim sData(,) As String = Nothing
        Dim bError As Boolean = False
        Dim iStartAge As Integer
        Dim iEndAge As Integer
        Dim sGroupName As String
        Dim sSex As String
        Dim sPracticeID As String
        On Error GoTo DbErrorHandler

        Dim iC As Short ' returns # of columns
        Dim iR As Integer ' returns # of rows

        With mcTrans

            .Init()

            .Timestamp = gcOdbc.mmTimestampNone
            .Trans = "SELECT"
            .Table = "imm_cdc_schedule"
            .Columns = "vaccine_group, start_age, end_age, sex, practice_id"
            .Where = "WHERE vaccine_group = '" & gcOdbc.DBCheckSingleQuotes(groupName) & "' "

        End With

        ' sData is indexed as (column, row) from 1, in the column order given in .Columns, and iR
        ' is the row count.
        Dim iRet As Short = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, sData, iC, iR, Nothing))

        For i As Integer = 1 To iR
            sGroupName = Trim(sData(1, i))

            ' A stored age that CInt cannot convert jumps to DbErrorHandler, which makes the
            ' function return True.
            iStartAge = CInt(Trim(sData(2, i)))
            iEndAge = CInt(Trim(sData(3, i)))
            sSex = Trim(sData(4, i))
            sPracticeID = Trim(sData(5, i))

            ' This matches when the edited row is being saved with its original ages and sex. If
            ' only the hide box changed, Exit Function returns the default False, so the hide
            ' toggle is saved.
            If sGroupName = groupName And iStartAge = startAge And iEndAge = endAge And sSex = sex And sPracticeID = msKeyID And meMode = FormModes.mmModeEdit AndAlso startAge = CInt(msStartAge) AndAlso endAge = CInt(msEndAge) AndAlso sex = msSex Then
                ' When the entry being edited is found and only the Hide box changed, the function returns
                ' False, so the hide toggle can be saved.
                If mbHideDirtyFlag Then Exit Function
            End If
            If groupName = sGroupName And sPracticeID = msKeyID Then

                If sex = sSex Or (sex = "M" Or sex = "F") And sSex = "B" Or (sex = "B" And (sSex = "M" Or sSex = "F")) Then 'this so tht there is no duplicate entry for these 3 cases
                    ' The ranges conflict when they are equal, when one contains the other, or
                    ' when they partly overlap. For example, existing 12–24 against new 18–30
                    ' gives 24 > 18 and 18 > 12, so it is a conflict. New 6–12 against existing
                    ' 12–24 meets none of the tests, so ranges that only share a boundary are
                    ' allowed.
                    If startAge = iStartAge And endAge = iEndAge Or _
                    startAge < iStartAge And endAge > iEndAge Or _
                    startAge > iStartAge And endAge < iEndAge Or _
                    (iEndAge > startAge) And (startAge > iStartAge) Or (iEndAge > endAge) And (endAge > iStartAge) Then
                        ' In edit mode the stored row being edited is skipped, so the entry is
                        ' not rejected against its own stored row.
                        If Not (meMode = FormModes.mmModeEdit AndAlso iStartAge = CInt(msStartAge) AndAlso iEndAge = CInt(msEndAge) AndAlso sSex = msSex) Then
                            mbInvalid = True
                            bError = True
                            Exit For
                        End If

                    End If
                End If
            End If
        Next

        IsCDCDuplicate = bError

        Exit Function
' A database error is reported here and the function then returns True, so the caller does not
' save.
DbErrorHandler:
        gcMisc.MMErrorMsg(Err(), TypeName(Me), "IsCDCDuplicate")
        IsCDCDuplicate = True
    End Function

    ''' <summary>
    ''' mbFlag is set True first and cleared only in DbErrorHandler; OK and Next read it afterwards.
    ''' The Vars indexes follow the order of VarColumns, and delete_ind carries the hide state.
    ''' </summary>
    Private Sub AddCDCSchedule()
        Dim bErrored As Boolean = False
        mbFlag = True
        On Error GoTo DbErrorHandler

        With mcTrans

            .Init()

            .Timestamp = gcOdbc.mmTimestampNone
            .Trans = "INSERT"
            .Table = "imm_cdc_schedule"
            .VarColumns = "vaccine_group, start_age, end_age, sex, delete_ind, practice_id, note "
            .Vars(1) = cboVaccineGrps.Text
            .Vars(2) = CStr(GetStartAge())
            .Vars(3) = CStr(GetEndAge())
            If rbnBoth.Checked Then
                .Vars(4) = "B"
            Else
                If rbnMale.Checked Then
                    .Vars(4) = "M"
                Else
                    .Vars(4) = "F"
                End If
            End If

            If chkHide.Checked Then
                .Vars(5) = "Y"
            Else
                .Vars(5) = "N"
            End If

            .Vars(6) = msKeyID
            .Vars(7) = txtNote.Text
            .Signature = SignatureFormat.ssOverwrite
        End With

        ' Only an error raised into DbErrorHandler clears mbFlag; the value returned by Process is
        ' not consulted.
        Dim iRet As Short = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))

        Exit Sub
DbErrorHandler:
        gcMisc.MMErrorMsg(Err(), TypeName(Me), "AddCDCSchedule")
        mbFlag = False
    End Sub

    ''' <summary>
    ''' The WHERE clause uses the original values, so the row is still found after its ages or sex
    ''' change. vaccine_group and practice_id are not among the updated columns.
    ''' </summary>
    Private Sub UpdateCDCSchedule()
        Dim bErrored As Boolean = False
        mbFlag = True
        On Error GoTo DbErrorHandler

        With mcTrans

            .Init()

            .Timestamp = gcOdbc.mmTimestampNone
            .Trans = "Update"
            .Table = "imm_cdc_schedule"
            .VarColumns = "start_age, end_age, sex, delete_ind, note "
            .Where = "WHERE vaccine_group = '" & gcOdbc.DBCheckSingleQuotes(msGroupName) & "' AND start_age = '" & gcOdbc.DBCheckSingleQuotes(msStartAge) & "' AND end_age = '" & _
                     gcOdbc.DBCheckSingleQuotes(msEndAge) & "' AND sex = '" & gcOdbc.DBCheckSingleQuotes(msSex) & "' AND practice_id = '" & gcOdbc.DBCheckSingleQuotes(msKeyID) & "' "
            .Vars(1) = CStr(GetStartAge())
            .Vars(2) = CStr(GetEndAge())
            If rbnBoth.Checked Then
                .Vars(3) = "B"
            Else
                If rbnMale.Checked Then
                    .Vars(3) = "M"
                Else
                    .Vars(3) = "F"
                End If
            End If

            If chkHide.Checked Then
                .Vars(4) = "Y"
            Else
                .Vars(4) = "N"
            End If
            .Vars(5) = txtNote.Text
            .Signature = SignatureFormat.ssOverwrite
        End With

        Dim iRet As Short = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))

        Exit Sub
DbErrorHandler:
        gcMisc.MMErrorMsg(Err(), TypeName(Me), "UpdateCDCSchedule")
        mbFlag = False
    End Sub

    ''' <summary>
    ''' Turns the stored month counts back into years and months. For example, 30 becomes 2 years 6
    ''' months, while 12 becomes 0 years 12 months because only values above 12 are split. A start
    ''' and end of 0 are shown as At Birth.
    ''' </summary>
    Private Sub LoadCDCSchedule()
        On Error GoTo DbErrorHandler
        Dim iStart As Integer
        Dim iEnd As Integer

        gcMisc.ComboFindString(cboVaccineGrps, msGroupName, Nothing)

        iStart = CInt(msStartAge)
        iEnd = CInt(msEndAge)
        If iStart = 0 And iEnd = 0 Then
            ' The At Birth handler is skipped during loading, so its toggle of mbAtBirth and of
            ' the spinners' Enabled state is repeated here.
            chkAtBirth.Checked = True
            mbAtBirth = Not mbAtBirth
            spnStartYears.Value = 0
            spnEndYears.Value = 0
            spnStartMonths.Value = 0
            spnEndMonths.Value = 0
            spnStartYears.Enabled = Not spnStartYears.Enabled
            spnEndYears.Enabled = Not spnEndYears.Enabled
            spnStartMonths.Enabled = Not spnStartMonths.Enabled
            spnEndMonths.Enabled = Not spnEndMonths.Enabled
        Else
            If iStart > 12 Then
                spnStartYears.Value = iStart \ 12
                spnStartMonths.Value = iStart Mod 12
            Else
                spnStartYears.Value = 0
                spnStartMonths.Value = iStart
            End If

            If iEnd > 12 Then
                spnEndYears.Value = iEnd \ 12

                spnEndMonths.Value = iEnd Mod 12
            Else
                spnEndYears.Value = 0
                spnEndMonths.Value = iEnd
            End If
        End If

        ' Any stored code other than B or M selects Female.
        If msSex = "B" Then
            rbnBoth.Checked = True
        ElseIf msSex = "M" Then
            rbnMale.Checked = True
        Else
            rbnFemale.Checked = True
        End If

        txtNote.Text = msNote

        ' Setting chkHide during loading does not set mbHideDirtyFlag, because that handler also
        ' checks mbLoad.
        chkHide.Checked = mbHide

        Exit Sub
DbErrorHandler:
        gcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadCDCSchedule")
    End Sub
    ''' <summary>
    ''' Fills the group combo with the distinct, ordered display names whose cvx and display_name
    ''' are not null.
    ''' </summary>
    Private Sub LoadVaccineGroupNames()
        On Error GoTo DbErrorHandler

        Dim sData(,) As String = Nothing
        Dim iC As Short ' returns # of columns
        Dim iR As Integer ' returns # of rows


        With mcTrans
            .Init()
            .Timestamp = gcOdbc.mmTimestampNone
            .Trans = "SELECT DISTINCT"
            .Table = " vw_fdb_vaccines "
            .Columns = " display_name  "
            .Where = " WHERE cvx is not null and display_name is not null"
            .OrderBy = "ORDER BY display_name"
        End With

        Dim iRet As Short = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, sData, iC, iR, Nothing))

        For i As Integer = 1 To iR
            cboVaccineGrps.AddItem(sData(1, i), -1)
        Next
        Exit Sub
DbErrorHandler:
        gcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadVaccineGroupNames")
    End Sub

    ''' <summary>
    ''' Returns the start as total months, for example 1 year 3 months gives 15. It returns 0
    ''' whenever mbAtBirth is True.
    ''' </summary>
    Private Function GetStartAge() As Integer
        Dim iTotalMonths As Integer = 0

        If Not mbAtBirth Then
            iTotalMonths = CInt((spnStartYears.Value * 12) + spnStartMonths.Value)
        End If

        GetStartAge = iTotalMonths
    End Function
    ''' <summary>
    ''' Computed the same way as GetStartAge, from the end spinners.
    ''' </summary>
    Private Function GetEndAge() As Integer
        Dim iTotalMonths As Integer = 0

        If Not mbAtBirth Then
            iTotalMonths = CInt((spnEndYears.Value * 12) + spnEndMonths.Value)
        End If

        GetEndAge = iTotalMonths
    End Function

#End Region

    Private Sub txtNote_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNote.TextChanged
        If Not mbLoad Then
            mbDirty = True
        End If
    End Sub

End Class
