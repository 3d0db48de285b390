' A modal dialog that either asks the user to pick Person or Employer for a guarantor change, or
' asks for a medical record number that must not already exist for the practice. The caller sets
' Mode, and InputValue for the record-number case, then calls Go, which opens the form. On load,
' FormatForm hides the controls the mode does not use and PopulateControls fills the text box.
' Each button stores a numeric code as text in msStatus before closing, and the caller reads it
' back through Status; closing without a button leaves the cancel code.
Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook


Friend Class frmCoach
    Inherits NGEPMBaseForm

    Enum CoachMode
        ngCMUndefined = 0
        ngCMPersonEmployer = 1
        ngCMMedRecNbr = 2
    End Enum

    Private meCoachMode As CoachMode
    Private msStatus As String
    Private msInputValue As String
    Private mbDirty As Boolean

    ''' <summary>
    ''' Used in the Load handler to free the native icon handle created by GetHicon.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    Public Sub Go()

        'Validate COACH Mode
        If CInt(meCoachMode) < CInt(CoachMode.ngCMPersonEmployer) Then
            gcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            Exit Sub
        End If

        'Show the coach and process depending on the action clicked
        Me.ShowDialog()

    End Sub

    Private Sub SetTabOrder()
        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(cmdPerson)
        SetToTopTabIndex(cmdEmployer)
        SetToTopTabIndex(txtInput)
    End Sub

    ''' <summary>
    ''' Must be set before Go, because the Load handler and FormatForm branch on it.
    ''' </summary>
    Public WriteOnly Property Mode() As CoachMode
        Set(ByVal Value As CoachMode)
            meCoachMode = Value
        End Set
    End Property

    Public ReadOnly Property Status() As String
        Get
            Status = msStatus
        End Get
    End Property

    ''' <summary>
    ''' Serves as the starting text in ngCMMedRecNbr mode and as the accepted value after OK.
    ''' </summary>
    Public Property InputValue() As String
        Get
            Return msInputValue
        End Get
        Set(ByVal Value As String)
            msInputValue = Value
        End Set
    End Property

    Private Sub FormatForm()

        Me.Text = gcMisc.MessageBoxTitle

        ' The 12-character limit matches the width the uniqueness query pads the number to.
        Select Case meCoachMode
            Case CoachMode.ngCMPersonEmployer
                lblLabel.Text = "Change guarantor to?"
                txtInput.Visible = False
                cmdOK.Visible = False

            Case CoachMode.ngCMMedRecNbr
                lblLabel.Text = "Please enter the medical record number:"
                cmdPerson.Visible = False
                cmdEmployer.Visible = False
                txtInput.MaxLength = 12

            Case Else
                lblLabel.Text = ""
        End Select

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' This is the same code FormClosed assigns when no button set a status.
        msStatus = CStr(3006)
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' Validation happens first; the database check runs only on input that passed it.
        If ValidateData(True) Then
            If txtInput.Visible Then
                msInputValue = txtInput.Text
            End If

            ' A duplicate keeps the dialog open so the user can correct the number.
            If Not ValidateUniqueMedRecNbr(msInputValue) Then
                gcMisc.ShowMessageBox("This medical record number already exists in the system, please enter a new value.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                Exit Sub
            End If

            msStatus = CStr(3011)
            ' Clearing mbDirty before Close lets FormClosing skip its save prompt.
            mbDirty = False
            Me.Close()
        End If
    End Sub

    Private Sub cmdEmployer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEmployer.Click
        msStatus = CStr(3015)
        Me.Close()
    End Sub

    Private Sub cmdPerson_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPerson.Click
        msStatus = CStr(5092)
        Me.Close()
    End Sub

    Private Sub frmCoach_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' FormatForm must run before ValidateData, because ValidateData checks txtInput only when
        ' it is visible.
        gcPlaybook.MMStatusMsg(StatusMsgCalls.SetMsg, Nothing)

        SetTabOrder()

        gcMisc.SetFormDefaults(Me, True)

        MITAREXImages.SetupImage(imgCoach, "")
        ' The handle from GetHicon is wrapped by FromHandle, cloned into the form's icon, and then
        ' released with DestroyIcon after the wrapper is disposed.
        Dim hIcon As IntPtr = CType(imgCoach.Image, Drawing.Bitmap).GetHicon()
        Using oIcon As Drawing.Icon = Drawing.Icon.FromHandle(hIcon)
            Me.Icon = CType(oIcon.Clone(), Drawing.Icon)
        End Using
        DestroyIcon(hIcon)

        FormatForm()
        PopulateControls()
        ' Called with bFlag left False, and its result is ignored here.
        ValidateData()

        ' Reset after setup so filling the controls does not count as a user change.
        mbDirty = False

        gcPlaybook.MMStatusMsg(StatusMsgCalls.CloseMsg, Nothing)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub PopulateControls()
        Select Case meCoachMode
            Case CoachMode.ngCMPersonEmployer
                'nothing to do here.

            Case CoachMode.ngCMMedRecNbr
                txtInput.Text = msInputValue
        End Select
    End Sub

    ''' <summary>
    ''' Selects a constant column from patient for the current practice and the padded number. It
    ''' returns True only when zero rows come back. If an error is raised, the handler reports it
    ''' and the function keeps its default False, which blocks OK.
    ''' </summary>
    Private Function ValidateUniqueMedRecNbr(ByRef sMedRecNbr As String) As Boolean

        Dim oTrans As MITAREXTransType
        Dim aList As String(,)
        Dim lRecs As Integer
        Dim iCols As Short
        Dim iRetCode As Short

        oTrans = New MITAREXTransType
        On Error GoTo ERROR_HANDLER
        aList = Nothing

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "patient"
            .Columns = "1"
            ' Both values go through DBCheckSingleQuotes because they are concatenated into the
            ' SQL text.
            .Where = "where practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' AND med_rec_nbr = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PadString(sMedRecNbr, "0", 12)) & "' "
        End With

        iRetCode = gcMisc.Process(gcODBC.DBLoadArray(oTrans, aList, iCols, lRecs, Nothing))

        If lRecs = 0 Then
            ValidateUniqueMedRecNbr = True
        Else
            ValidateUniqueMedRecNbr = False
        End If

        GoTo CLEAN_UP

ERROR_HANDLER:

        gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateUniqueMedRecNbr")

CLEAN_UP:

        oTrans = Nothing
        aList = Nothing

    End Function

    Private Function ValidateData(Optional ByRef bFlag As Boolean = Nothing) As Boolean
        On Error GoTo ERROR_HANDLER

        ' Only index 1 of each two-element array is filled, and the label is paired with the text
        ' box.
        Dim aLabels(1), aControls(1) As Object

        If txtInput.Visible Then
            aControls(1) = txtInput
            aLabels(1) = lblLabel
            ValidateData = gcMisc.ValidateForm(aControls, aLabels, bFlag)
        Else
            ' In ngCMPersonEmployer mode there is no input to check, so validation always passes.
            ValidateData = True
        End If

        GoTo CLEAN_UP

ERROR_HANDLER:

        gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateData")

CLEAN_UP:

        aControls = Nothing
        aLabels = Nothing

    End Function


    ''' <summary>
    ''' Prompts only when mbDirty is set. Cancel keeps the form open. Any answer other than No or
    ''' Cancel runs the OK logic, and the close is blocked if that logic left mbDirty set.
    ''' </summary>
    Private Sub frmCoach_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim iAns As Short

        Try
            If mbDirty Then
                iAns = gcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "")
                Select Case iAns
                    'User wants to stay on the screen - don't exit
                    Case MsgBoxResult.Cancel
                        Cancel = True

                        'User doesn't want to save changes and wants to exit - OK
                    Case MsgBoxResult.No

                        'User wants to save and exit - save changes first
                    Case Else
                        cmdOK_Click(cmdOK, New System.EventArgs())
                        'If dirty flag was turned off after saving, then fine otherwise don't exit
                        If mbDirty Then
                            Cancel = True
                        End If
                End Select
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' Written back in Finally so that every path, including a rethrown exception, applies
            ' the decision.
            eventArgs.Cancel = Cancel
        End Try

    End Sub

    Private Sub frmCoach_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' A close with no button, such as from the title bar, gets the cancel code, so Status is
        ' never empty afterwards.
        If msStatus = vbNullString Then
            msStatus = CStr(3006)
        End If

        Me.Close()

    End Sub
End Class
