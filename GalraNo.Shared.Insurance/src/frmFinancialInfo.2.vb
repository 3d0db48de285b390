' Displays and edits a payer's benefit verification details for an insured person. On load, the
' form reads a system flag from sys_info and combines it with a practice preference to decide
' whether patient responsibility is enabled. It then builds a locked two-column spread whose first
' column holds 16 question labels, sets up images and the form icon, and loads the record through
' SQL. On closing, unsaved changes trigger a save prompt that reuses the OK handler. After
' closing, the transaction objects and identifiers the form shares across its routines are
' cleared.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Evt
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Misc.MITAREXMisc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Components.Menu
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Security

Partial Friend Class frmFinancialInfo
    Inherits NGEPMBaseForm

    Private Sub SetControlArrays()
        On Error Resume Next

    End Sub

    Public WithEvents sprInfo As GalraNo.Epm.Components.UI.MITAREXSpread
    Public WithEvents lblPayerVal As System.Windows.Forms.Label
    Public WithEvents lblInsuredGroupNoVal As System.Windows.Forms.Label
    Public WithEvents lblInsuredGrpNameVal As System.Windows.Forms.Label
    Public WithEvents lblInsuredHICVal As System.Windows.Forms.Label
    Public WithEvents lblRelVal As System.Windows.Forms.Label
    Public WithEvents lblInsuredSexVal As System.Windows.Forms.Label
    Public WithEvents lblInsuredSSNVal As System.Windows.Forms.Label
    Public WithEvents lblInsuredDOBVal As System.Windows.Forms.Label
    Public WithEvents lblInsuredVal As System.Windows.Forms.Label
    Public WithEvents lblPCPVal As System.Windows.Forms.Label
    Public WithEvents lblSexVal As System.Windows.Forms.Label
    Public WithEvents lblDOBVal As System.Windows.Forms.Label
    Public WithEvents lblSSNoVal As System.Windows.Forms.Label
    Public WithEvents lblNameVal As System.Windows.Forms.Label
    Public WithEvents lblContactPhoneVal As System.Windows.Forms.Label
    Public WithEvents lblNotes As System.Windows.Forms.Label
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents lblInfo As System.Windows.Forms.Label
    Public WithEvents cmdLookup As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
    Public WithEvents txtVerifyDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents pnlInfo As GalraNo.Epm.Components.UI.MITAREXPanel
    Public WithEvents imgBCBS As System.Windows.Forms.PictureBox
    Public WithEvents lblContactPhone As System.Windows.Forms.Label
    Public WithEvents lblPayer As System.Windows.Forms.Label
    Public WithEvents lblPayerInfo As System.Windows.Forms.Label
    Public WithEvents lblInsuredGroupNo As System.Windows.Forms.Label
    Public WithEvents lblInsuredGrpName As System.Windows.Forms.Label
    Public WithEvents lblInsuredHIC As System.Windows.Forms.Label
    Public WithEvents lblInsured As System.Windows.Forms.Label
    Public WithEvents lblInsuredInfo As System.Windows.Forms.Label
    Public WithEvents lblInsuredSSN As System.Windows.Forms.Label
    Public WithEvents lblInsuredDOB As System.Windows.Forms.Label
    Public WithEvents lblInsuredSex As System.Windows.Forms.Label
    Public WithEvents lblRel As System.Windows.Forms.Label
    Public WithEvents lblPatientInfo As System.Windows.Forms.Label
    Public WithEvents lblPCP As System.Windows.Forms.Label
    Public WithEvents lblSex As System.Windows.Forms.Label
    Public WithEvents lblSSNo As System.Windows.Forms.Label
    Public WithEvents lblDOB As System.Windows.Forms.Label
    Public WithEvents lblName As System.Windows.Forms.Label
    Public WithEvents cmdWhoWhen As GalraNo.Epm.Components.UI.MITAREXFpBtn

    ''' <summary>
    ''' Each of these properties reads and writes its private field directly, with no validation or
    ''' conversion, so a caller sets identifiers exactly as the form's other routines will see them.
    ''' </summary>
    Public Property FinancialInfoID() As String
        Get
            Return msFinancialInfoID
        End Get
        Set(ByVal Value As String)
            msFinancialInfoID = Value
        End Set
    End Property

    Public Property InsuredPersonID() As String
        Get
            Return msPersonID
        End Get
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

    Public Property PayerID() As String
        Get
            Return msPayerID
        End Get
        Set(ByVal Value As String)
            msPayerID = Value
        End Set
    End Property

    Public Property PatientPersonID() As String
        Get
            Return msPatientPersonID
        End Get
        Set(ByVal Value As String)
            msPatientPersonID = Value
        End Set
    End Property

    Public Property PersonPayerID() As String
        Get
            Return msPersonPayerID
        End Get
        Set(ByVal Value As String)
            msPersonPayerID = Value
        End Set
    End Property

    Public Property EncounterID() As String
        Get
            Return msEncounterID
        End Get
        Set(ByVal Value As String)
            msEncounterID = Value
        End Set
    End Property

    Public Property EncounterMode() As Boolean
        Get
            Return mbEncounterMode
        End Get
        Set(ByVal Value As Boolean)
            mbEncounterMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Mode is a free string held in msMode and is separate from meMode, the InsListMode value that
    ''' FormClosed resets.
    ''' </summary>
    Public Property Mode() As String
        Get
            Return msMode
        End Get
        Set(ByVal Value As String)
            msMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Drops the transaction objects and clears the person, payer and payer-name fields, and
    ''' returns meMode to ngModeUndefined, so a reused form instance starts without the previous
    ''' record's state.
    ''' </summary>
    Private Sub frmFinancialInfo_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        mcTrans = Nothing
        moTrans = Nothing
        macTransTS = Nothing
        msPersonID = Nothing
        msPatientPersonID = Nothing
        msPayerID = Nothing
        msPersonPayerID = Nothing
        msPayerName = Nothing
        meMode = InsListMode.ngModeUndefined

    End Sub

    Private Sub frmFinancialInfo_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The decision is built in a local and written back to e.Cancel in Finally, so every Exit
        ' Sub inside the Try still sets the close result.
        Dim bCancel As Boolean = e.Cancel
        Dim iAnswer As Short
        Dim iReason As CloseReason = e.CloseReason
        Try
            If mbDirty Then

                iAnswer = mcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "")

                ' Cancel keeps the form open and No closes without saving; any other answer falls
                ' through to the save path.
                If iAnswer = MsgBoxResult.Cancel Then
                    bCancel = True
                    Exit Sub
                End If

                If iAnswer = MsgBoxResult.No Then
                    Exit Sub
                End If

                ' Saving reuses the OK button's handler rather than separate save logic.
                cmdOK_Click(cmdOK, New System.EventArgs)


                ' If the form is still dirty after the OK handler runs, the save did not complete,
                ' so the close is cancelled to keep the user's edits.
                If mbDirty Then
                    bCancel = True
                    Exit Sub
                End If

            End If

        Catch oEx As Exception
            Throw oEx
        Finally
            e.Cancel = bCancel
        End Try

    End Sub

    ''' <summary>
    ''' Order matters: benefit settings and the grid layout come first, then variables, images and
    ''' detail checks, and only then is the record loaded into the prepared controls.
    ''' </summary>
    Private Sub frmFinancialInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim asHideBenefitInfo(,) As String
        Dim iRetCode As Short, iObjectsRet As Integer
        Dim iBenefitInfo As Integer, iReturn As Short
        Dim cTransLocal As New MITAREXTransType
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        If mcPlaybook IsNot Nothing Then
            mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusLoadingForm)
        End If
        ' Set ODBC values
        With cTransLocal
            .Init()
            .Trans = "select"
            .Table = "sys_info"
            .Columns = "hide_benefit_info_ind"
        End With

        ' DBLoadArray fills asHideBenefitInfo and reports the row count in iObjectsRet, and its
        ' return code is passed through mcMisc.Process.
        iRetCode = Me.mcMisc.Process(mcODBC.DBLoadArray(cTransLocal, asHideBenefitInfo, iReturn, iObjectsRet))

        ' The flag is read only when exactly one row comes back; zero or several rows leave
        ' iBenefitInfo at 0.
        If iObjectsRet = 1 Then
            ' Trimming lets a padded value such as "N " match. "N" sets iBenefitInfo to 1, while
            ' "Y", a blank value or a missing row keeps it at 0.
            If Trim(asHideBenefitInfo(1, 1)) = "N" Then
                iBenefitInfo = 1
            End If
        End If

        ' AndAlso skips the preference lookup when iBenefitInfo is 0, so patient responsibility
        ' stays disabled regardless of the preference unless sys_info says "N".
        If CBool(iBenefitInfo) AndAlso mcODBC.GetPracticePref(PreferenceKeyID.INSURANCE_ENABLE_PATIENT_BEARS_RESPONSIBILITY, False) Then
            mbPatResponsibiltyEnabled = True
        End If

        GetBenefitInfo()
        InitForm()

        InitializeVariables()
        FormUseObjects()
        CheckFinancialInfoDetails()

        SQL(SQLCallTypes.ngSQLLoadInfo)
        ' The load itself fills the controls, so the dirty flag is cleared afterwards; otherwise
        ' the save prompt in FormClosing would appear even when the user changed nothing.
        mbDirty = False

    End Sub

    ''' <summary>
    ''' This Win32 call releases the unmanaged icon handle that GetHicon creates below.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    Private Sub FormUseObjects()
        With mcMisc
            .SetFormDefaults(Me, True)
            MITAREXImages.SetupImage(imgBCBS, "")
        End With
        MITAREXImages.SetupCommandButton(CType(cmdWhoWhen, Object), "WHOWHEN")
        MITAREXImages.SetupCommandButton(CType(cmdDrill, Object), "MENU")

        ' GetHicon allocates a native handle, and Icon.FromHandle wraps it without taking
        ' ownership. The clone gives the form its own icon before the wrapper is disposed, and
        ' DestroyIcon then frees the handle so it does not leak on each load.
        Dim hIcon As IntPtr = CType(imgBCBS.Image, System.Drawing.Bitmap).GetHicon
        Using oIcon As Drawing.Icon = Drawing.Icon.FromHandle(hIcon)
            Me.Icon = CType(oIcon.Clone(), Drawing.Icon)
        End Using
        DestroyIcon(hIcon)

    End Sub
    'SYS2502 (Updated for structure)
    Private Sub InitForm()

        ' Initialize the inital spreadsheet states
        mcMisc.MMInitializeSpread(Me, sprInfo)
        With sprInfo

            .UnitType = 0
            .DisplayColHeaders = False
            .DisplayRowHeaders = False
            .RowHeaderDisplay = MITAREXSpread.HeaderDisplayConstants.DispBlank
            .ColHeaderDisplay = MITAREXSpread.HeaderDisplayConstants.DispBlank
            .UserResize = MITAREXSpread.UserResizeConstants.UserResizeNone

            ' Column 1 holds the 16 question labels set below, and column 2 is left beside each
            ' one.
            .MaxCols = 2
            .MaxRows = 16

            .UnitType = 2
            .ColWidth(1) = CInt(.Width) - .RowHeaderColWidth(0)

            ' lengthen the spreadsheet
            .ColWidth(1) = 267
            ' With both columns at 267, the Width line that follows gives 267 + 267 + 5 = 539.
            .ColWidth(2) = 267
            .Width = (CInt(.ColWidth(1)) + CInt(.ColWidth(2))) + 5
            .Col = 1
            ' With Col 1 and Row -1, the lock, back color and alignment that follow apply across
            ' column 1. RowHeight(-1) raises every row height by 17.
            .Row = -1
            .RowHeight(-1) = .RowHeight(-1) + 17
            .Lock = True
            ' Matching the form's back color makes the locked label column look like plain form
            ' text rather than grid cells.
            .BackColor = Me.BackColor
            .TypeHAlign = 1
            ' Each row is selected before its text is set, so a FontBold that follows applies only
            ' to that row's cell. Rows 4, 5, 7, 8, 13, 14 and 15 are left unbolded as the detail
            ' lines under their "Does ... Apply?" questions.
            .Col = 1
            .Row = 1
            .Text = "Spoke with:"
            .FontBold = True
            .Row = 2
            .Text = "Date Verified:"
            .FontBold = True
            .Row = 3
            .Text = "Does Lifetime Benefit Limit Apply?"
            .FontBold = True
            .Row = 4
            .Text = "Lifetime Benefit Limit:"
            .Row = 5
            .Text = "Amount of Lifetime Benefit Limit met:"
            .Row = 6
            .Text = "Does Annual Benefit Limit Apply?"
            .FontBold = True
            .Row = 7
            .Text = "Annual Benefit Limit:"
            .Row = 8
            .Text = "Amount of Annual Benefit Limit met:"
            .Row = 9
            .Text = "Deductible/Spend down amount:"
            .FontBold = True
            .Row = 10
            .Text = "Amount of deductible met:"
            .FontBold = True
            .Row = 11
            .Text = "% of Coverage:"
            .FontBold = True
            .Row = 12
            .Text = "Does Annual Out of Pocket Max Apply?"
            .FontBold = True
            .Row = 13
            .Text = "Annual Out-of-Pocket Max:"
            .Row = 14
            .Text = "Amount of Out-of-Pocket met:"
            .Row = 15
            .Text = "% of Coverage after Out-of-Pocket:"
            .Row = 16
            .Text = "Will payer pay the practice directly?"
            .FontBold = True
            ' ProcessTab and ProcessShiftTab let Tab and Shift+Tab move between cells inside the
            ' spread instead of leaving it for the next control.
            .ProcessTab = True
            .ProcessShiftTab = True
        End With
        ' The starting cell is set only after the layout and locking are complete, so it lands on
        ' the finished grid.
        sprInfo.SetActiveCell(2, 1)
        ShowEncNumber()
    End Sub

End Class
