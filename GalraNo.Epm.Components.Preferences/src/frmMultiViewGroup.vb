' Runs a small modal prompt that collects one line of text. The caller sets the caption,
' description and starting text through the write-only properties, calls Go, and then reads Status
' and RESULT. Load and FormatForm build the screen with OK disabled, the first Activated event
' loads and selects the starting text, and the Change handler enables OK once there is input. OK
' stores the text and sets Status 1, while Cancel or closing the window sets Status 2. Hiding the
' form is what ends ShowDialog.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Images

Partial Friend Class frmMultiViewGroup
    Inherits System.Windows.Forms.Form

    Private msFormCaption As String
    Private msMsgPanel As String
    ''' <summary>
    ''' Holds the starting text for the box. FormatForm and the first activation both copy it in,
    ''' and FormClosing empties it.
    ''' </summary>
    Private msMode As String
    Private msMaxChars As String
    Private mbEnableUponInput As Boolean
    Private msResult As String
    ''' <summary>
    ''' Set to 1 after OK and 2 after Cancel or a window close. Go does not reset it, so an earlier
    ''' value stays until one of those happens.
    ''' </summary>
    Private miStatus As Short
    Private mbDirty As Boolean

    ''' <summary>
    ''' Win32 call that frees the icon handle created by Bitmap.GetHicon in FormatForm.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As System.IntPtr) As Boolean

    Public WriteOnly Property FormCaption() As String
        Set(ByVal Value As String)
            msFormCaption = Value
        End Set
    End Property

    Public WriteOnly Property MsgPanel() As String
        Set(ByVal Value As String)
            msMsgPanel = Value
        End Set
    End Property

    Public WriteOnly Property Mode() As String
        Set(ByVal Value As String)
            msMode = Value
        End Set
    End Property

    Public WriteOnly Property MaxChars() As String
        Set(ByVal Value As String)
            msMaxChars = Value
        End Set
    End Property

    Public WriteOnly Property EnableUponInput() As Boolean
        Set(ByVal Value As Boolean)
            mbEnableUponInput = Value
        End Set
    End Property

    Public Property RESULT() As String
        Get
            RESULT = msResult
        End Get
        Set(ByVal Value As String)
            msResult = Value
        End Set
    End Property

    Public Property Status() As Short
        Get
            Status = miStatus
        End Get
        Set(ByVal Value As Short)
            miStatus = Value
        End Set
    End Property

    Public Sub Go()
        ' Clearing the result first means a cancelled or closed dialog returns an empty RESULT
        ' rather than an earlier entry.
        msResult = vbNullString
        Me.ShowDialog()
        ' By now OK or Cancel has hidden the form, so FormClosing finds it invisible and keeps
        ' Status as it was set; for example, OK gives 1, and 1 survives this Close.
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' - Mark Status as Canceled
        miStatus = 2
        Me.Hide()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' - Prepare result
        miStatus = 1
        msResult = txtText.Text
        Me.Hide()
    End Sub

    Private Sub frmMultiViewGroup_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' - Displays the Mode
        With txtText
            ' Only the first activation sets the box to Mode and fully selects it, letting
            ' typing replace it.
            If Not mbDirty Then
                mbDirty = True
                .SelectionStart = 0
                .Text = msMode
                If VB.Len(.Text) > 0 Then .SelectionLength = VB.Len(.Text)
            End If
            If .Enabled Then .Focus()
        End With
    End Sub

    Private Sub frmMultiViewGroup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        modPreferences.gcPlaybook.MMStatusMsg(StatusMsgCalls.STATUS_MSG_TEXT, vbNullString)

        If msMode = vbNullString Then
            lblDescription.Text = msMsgPanel
            Me.Text = msFormCaption
        End If

        Call FormatForm()

        modPreferences.gcPlaybook.MMStatusMsg(StatusMsgCalls.STATUS_MSG_DEFAULT, vbNullString)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub FormatForm()

        ' - Assign description
        lblDescription.Text = msMsgPanel

        ' - Initially disable OK button
        cmdOK.Enabled = False

        ' - Set the form defaults, picture, etc.
        gcMisc.SetFormDefaults(Me, True)
        MITAREXImages.SetupImage(imgCoach, "")
        MITAREXImages.SetupCommandButton(cmdOK, "")
        MITAREXImages.SetupCommandButton(cmdCancel, "")
        ' GetHicon allocates an unmanaged handle that Icon.FromHandle does not own, so the icon is
        ' cloned before the Using block ends and the handle is then freed with DestroyIcon.
        Dim hIcon As System.IntPtr = CType(imgCoach.Image, System.Drawing.Bitmap).GetHicon
        Using oIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
            Me.Icon = CType(oIcon.Clone, System.Drawing.Icon)
        End Using
        DestroyIcon(hIcon)
        Me.Text = msFormCaption

        ' - Display Entry
        With txtText
            .Text = msMode
            .MaxCharacters = 30
        End With

    End Sub

    Private Sub frmMultiViewGroup_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        Select Case UnloadMode
            ' Any real close reason while the form is still visible means the user closed the
            ' window without OK or Cancel, so it counts as cancelled (Status 2).
            Case Is <> System.Windows.Forms.CloseReason.None
                If Me.Visible Then miStatus = 2
                Me.Hide()
        End Select

        ' Resetting these lets the next activation load fresh starting text and select it again.
        msMode = vbNullString
        mbDirty = False

        ' Cancel is written back unchanged, so the close is never blocked here.
        eventArgs.Cancel = Cancel
    End Sub

	Private Sub txtText_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtText.Change
		' - Enable OK button upon ending user input
		If mbEnableUponInput Then
			With txtText
				' OK is off only while the box is visible, enabled and empty; typing "a" enables
				' it and deleting it disables it again. When EnableUponInput is off, this handler
				' never touches OK.
				If (.Visible And .Enabled And VB.Len(.Text) = 0) Then
					cmdOK.Enabled = False
				Else
					cmdOK.Enabled = True
				End If
			End With
		End If
	End Sub
End Class
