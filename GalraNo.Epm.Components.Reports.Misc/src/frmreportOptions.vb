' Shows a modal dialog for editing report layout options: orientation, centering, negative-number
' style, cents and zero suppression, text wrapping, double spacing, and a reminder-update flag
' that appears only for one report. The caller sets the public properties, calls Go, then reads
' the properties and RefreshReport once the dialog closes. On load, MMSelectOptions copies the
' fields into the controls while mbLoading keeps the change handlers quiet. After that, each
' handler marks the form dirty and writes the control's value straight back into its field. OK
' sets RefreshReport only when something changed, and closing a dirty form asks whether to save,
' with Yes going through the OK handler.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Images
Imports VB = Microsoft.VisualBasic
Imports GalraNo.Shared.Licensing.License

Friend Class frmReportOptions
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' Set by any control handler once loading is finished, and cleared in Load and in cmdOK_Click,
    ''' so it means the user edited something since the dialog opened.
    ''' </summary>
    Private mbDirty As Boolean
    Private mbRefresh As Boolean
    ''' <summary>
    ''' True only while Load fills the controls, so the change events raised by that filling do not
    ''' count as edits.
    ''' </summary>
    Private mbLoading As Boolean
    ''' <summary>
    ''' When True, FormClosing skips the save prompt entirely. Here it is only ever reset to False
    ''' in Load.
    ''' </summary>
    Private mbForceUnload As Boolean
    Private mbLandscape As Boolean
    ''' <summary>
    ''' 1 means centered and 0 means not centered. This matches how chkReportCenter is read and
    ''' written.
    ''' </summary>
    Private miReportAlign As Short
    ''' <summary>
    ''' 1 means normal, 2 means parentheses and 3 means trailing sign. Any other value disables the
    ''' negative-number frame in MMSelectOptions.
    ''' </summary>
    Private miNegNumbers As Short
    Private mbNumbersNoCents As Boolean
    Private mbNumbersNoZeros As Boolean
    Private mbTextWrapping As Boolean
    Private mbDoubleSpace As Boolean
    Private mbUpdateKBMReminders As Boolean
    Private msReportName As String ' Report name as selected on main form
    Private msReportOrigName As String ' Original report name below from saved docs
    Private sReportOriginName As New Components.Reports.Properties.MITAREXRptProperties

    ''' <summary>
    ''' Frees the native icon handle that GetHicon creates in Load.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    Public Property Dirty() As Boolean
        Get
            Return mbDirty
        End Get
    Set(Value As Boolean)

        mbDirty = Value

    End Set
  End Property

    Public Sub New(ByVal oMisc As Components.Misc.MITAREXMisc, ByVal oODBC As Components.Odbc.NGEPMCDB, ByVal oPlaybook As Components.Playbook.MITAREXPlayBook)
        ' Only the misc, ODBC and playbook services are passed to the base form; the other slots
        ' get Nothing.
        MyBase.New(oMisc, oODBC, Nothing, oPlaybook, Nothing, Nothing, Nothing, Nothing)
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Reset to False in Load and set True only when OK completes with changes, including through
    ''' the Yes answer of the save prompt. The option properties can hold edited values even when
    ''' this stays False, so callers should check it.
    ''' </summary>
    Public ReadOnly Property RefreshReport() As Boolean
        Get

            RefreshReport = mbRefresh

        End Get
    End Property

    Public Property ReportPrintLandscape() As Boolean
        Get

            ReportPrintLandscape = mbLandscape

        End Get
    Set(Value As Boolean)

        mbLandscape = Value

    End Set
  End Property

    Public Property ReportNumbersNoZeros() As Boolean
        Get

            ReportNumbersNoZeros = mbNumbersNoZeros

        End Get
    Set(Value As Boolean)

        mbNumbersNoZeros = Value

    End Set
  End Property

    Public Property ReportNumbersNoCents() As Boolean
        Get

            ReportNumbersNoCents = mbNumbersNoCents

        End Get
    Set(Value As Boolean)

        mbNumbersNoCents = Value

    End Set
  End Property

    Public Property ReportUpdateKBMReminders() As Boolean
        Get

            ReportUpdateKBMReminders = mbUpdateKBMReminders

        End Get
    Set(Value As Boolean)

        mbUpdateKBMReminders = Value

    End Set
  End Property

    Public Property ReportPrintAlignment() As Short
        Get

            ReportPrintAlignment = miReportAlign

        End Get
    Set(Value As Short)

        miReportAlign = Value

    End Set
  End Property

    Public Property ReportNegNumbersFormat() As Short
        Get

            ReportNegNumbersFormat = miNegNumbers

        End Get
    Set(Value As Short)

        miNegNumbers = Value

    End Set
  End Property

    Public Property ReportDoubleSpace() As Boolean
        Get

            ReportDoubleSpace = mbDoubleSpace

        End Get
    Set(Value As Boolean)

        mbDoubleSpace = Value

    End Set
  End Property

    Public Property ReportTextWrapping() As Boolean
        Get

            ReportTextWrapping = mbTextWrapping

        End Get
    Set(Value As Boolean)

        mbTextWrapping = Value

    End Set
  End Property

    Public Property ReportName() As String
        Get

            ReportName = msReportName

        End Get
    Set(Value As String)

        msReportName = Value

    End Set
  End Property


    Public Property ReportOrigName() As String
        Get

            ReportOrigName = msReportOrigName

        End Get
    Set(Value As String)

        msReportOrigName = Value

    End Set
  End Property

    ''' <summary>
    ''' Called once from Load while mbLoading is True, so the Checked assignments below do not mark
    ''' the form dirty.
    ''' </summary>
    Private Sub MMSelectOptions()

        With Me
            If mbLandscape Then
                .optOrientLandscape.Checked = True
            Else
                .optOrientPortrait.Checked = True
            End If
            ' Center the report?
            If miReportAlign = 1 Then
                .chkReportCenter.Checked = True
            Else
                .chkReportCenter.Checked = False
            End If
            ' Negative numbers
            Select Case miNegNumbers
                Case 1
                    .optNegativeNormally.Checked = True
                Case 2
                    .optNegativeInParentheses.Checked = True
                Case 3
                    .optNegativeWithATrailingSign.Checked = True
                ' A value outside 1 to 3, such as 0, leaves every negative-number radio unchecked
                ' and disables the whole frame, so no format can be chosen in that case.
                Case Else
                    .fraNegative.Enabled = False
            End Select
            Dim bVisible As Boolean
            ' Either name can make the checkbox visible. For example, a saved report with a
            ' different name still shows it if its original name is "Patient Recall".
            If msReportName = "Patient Recall" Or (msReportOrigName = "Patient Recall") Then
                bVisible = True
            End If
            If bVisible = True Then
                .chkKBMReminders.Visible = True
            Else
                .chkKBMReminders.Visible = False
                
            End If
          
            ' These assignments raise CheckStateChanged, but each handler returns at once because
            ' mbLoading is still True.
            .chkNumbersWithoutCents.Checked = mbNumbersNoCents
            .chkNumbersExceptZero.Checked = mbNumbersNoZeros
            .chkLineWrapping.Checked = mbTextWrapping
            .chkDoubleSpace.Checked = mbDoubleSpace
            .chkKBMReminders.Checked = mbUpdateKBMReminders

        End With

    End Sub


    ''' <summary>
    ''' Blocks until the dialog closes; the caller reads the properties after this returns.
    ''' </summary>
    Public Sub Go()

        Me.ShowDialog()

    End Sub

    Private Sub chkDoubleSpace_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDoubleSpace.CheckStateChanged
        If mbLoading Then Exit Sub

        mbDirty = True
        ' Only a fully Checked state counts as True; an indeterminate state would store False.
        mbDoubleSpace = (chkDoubleSpace.CheckState = System.Windows.Forms.CheckState.Checked)

    End Sub

    Private Sub chkLineWrapping_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLineWrapping.CheckStateChanged
        If mbLoading Then Exit Sub

        mbDirty = True
        mbTextWrapping = (chkLineWrapping.CheckState = System.Windows.Forms.CheckState.Checked)

    End Sub

    Private Sub chkNumbersWithoutCents_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNumbersWithoutCents.CheckStateChanged
        If mbLoading Then Exit Sub

        mbDirty = True
        mbNumbersNoCents = chkNumbersWithoutCents.Checked

    End Sub

    Private Sub chkNumbersExceptZero_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNumbersExceptZero.CheckStateChanged
        If mbLoading Then Exit Sub

        mbDirty = True
        mbNumbersNoZeros = chkNumbersExceptZero.Checked

    End Sub

    Private Sub chkReportCenter_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReportCenter.CheckStateChanged
        If mbLoading Then Exit Sub

        mbDirty = True
        If chkReportCenter.Checked Then
            miReportAlign = 1
        Else
            miReportAlign = 0
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        ' Close raises FormClosing, which still prompts if mbDirty is set, so Cancel does not
        ' silently throw away edits.
        Me.Close()

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' With nothing changed, OK behaves like Cancel and mbRefresh stays False.
        If Not mbDirty Then
            cmdCancel_Click(cmdCancel, New System.EventArgs())
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        mbRefresh = True
        ' Cleared before Close so FormClosing does not prompt again. FormClosing's Yes branch also
        ' reads this flag afterwards to decide whether to keep the form open.
        mbDirty = False
        Me.Close()

        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    Private Sub frmReportOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        mbLoading = True

        mcMisc.SetFormDefaults(Me, True)
        MITAREXImages.SetupCommandButton(cmdOK, "")
        MITAREXImages.SetupCommandButton(cmdCancel, "")
        MITAREXImages.SetupImage(imgForm, "RPTOPTIONS")
        ' GetHicon creates an unmanaged handle. The icon is cloned before DestroyIcon releases
        ' that handle, so the form keeps its own copy.
        Dim hIcon As IntPtr = CType(imgForm.Image, System.Drawing.Bitmap).GetHicon
        Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon) 'Image to icon
        DestroyIcon(hIcon)

        MMSelectOptions()

        ' Reset after the controls are filled, so setting up the form never counts as an edit or a
        ' refresh request.
        mbDirty = False
        mbRefresh = False
        mbLoading = False
        mbForceUnload = False

        ' Clear the Status Bar
        mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusReady, Nothing)

        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub


    Private Sub frmReportOptions_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel is kept in a local and written back in Finally, so every Exit Sub path still
        ' applies it to the event.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Try
            If mbForceUnload Then Exit Sub

            If mbDirty Then
                ' Save changes?
                Dim iAnswer As Short = mcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, "")
                ' Yes, and any answer other than Cancel or No, falls into Case Else and saves
                ' through cmdOK_Click.
                Select Case iAnswer
                    Case MsgBoxResult.Cancel
                        Cancel = True
                        Exit Sub
                    ' Closes without setting mbRefresh, although the fields already hold the
                    ' edited values.
                    Case MsgBoxResult.No
                        'Nothing
                    Case Else
                        cmdOK_Click(cmdOK, New System.EventArgs())
                        ' If the OK path left the form dirty, the close is cancelled and the
                        ' dialog stays open.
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

    Private Sub optNegativeNormally_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optNegativeNormally.CheckedChanged
        ' eventSender is late-bound here. Only the radio that became checked acts, so the
        ' unchecked event from its sibling is ignored.
        If eventSender.Checked Then
            If mbLoading Then Exit Sub

            mbDirty = True
            miNegNumbers = 1
        End If

    End Sub

    Private Sub optNegativeInParentheses_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optNegativeInParentheses.CheckedChanged
        If eventSender.Checked Then
            If mbLoading Then Exit Sub

            mbDirty = True
            miNegNumbers = 2
        End If

    End Sub

    Private Sub optNegativeWithATrailingSign_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optNegativeWithATrailingSign.CheckedChanged
        If eventSender.Checked Then
            If mbLoading Then Exit Sub

            mbDirty = True
            miNegNumbers = 3
        End If

    End Sub

    ''' <summary>
    ''' Both orientation radios share this handler and read optOrientLandscape directly. Clicking
    ''' Portrait, for example, fires an ignored unchecked event for Landscape and a checked event
    ''' for Portrait, which sets mbLandscape to False.
    ''' </summary>
    Private Sub optOrient_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optOrientLandscape.CheckedChanged, optOrientPortrait.CheckedChanged
        If eventSender.Checked Then
            If mbLoading Then Exit Sub

            mbDirty = True
            mbLandscape = optOrientLandscape.Checked
        End If

    End Sub

    Private Sub chkKBMReminders_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkKBMReminders.CheckStateChanged
        If mbLoading Then Exit Sub

        mbDirty = True

        If chkKBMReminders.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' The message appears only when the box becomes checked. The flag below follows the
            ' checkbox whatever the answer is.
            Dim Answer As Short = mcMisc.ShowMessageBox("The Option to Update KBM Reminders upon Export will update the KBM Reminders and contact method with the message Recall Notification Voice Reminder Sent for each patient on recall report", MsgBoxStyle.Question, "")
        End If
        mbUpdateKBMReminders = chkKBMReminders.Checked

    End Sub
End Class
