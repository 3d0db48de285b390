' A modal dialog that lets a user pick a certificate file, enter its password and pass both to the
' data layer, which sets the certificate for the user, enterprise and practice IDs given to the
' form. Callers construct it with the shared helper objects, set UserID, EnterpriseID and
' PracticeID, then call Go. Load prepares the form and clears the dirty flag, Browse fills the
' read-only path box, and Import validates, stores and closes. Closing prompts about unsaved
' changes only while the dirty flag is set.
Imports GalraNo.Epm.Components.Odbc

Partial Friend Class frmEPCSSetup
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Public Enum FormModes
		ngModeNew = 1
		ngModeOpen = 2
	End Enum

	Dim mcTrans As New MITAREXTransType
	Dim moTrans(14) As Object
	Private meMode As FormModes
	Private msUserID As String = String.Empty
	Private msPracticeID As String = String.Empty
    Private msEnterpriseID As String = String.Empty

    ''' <summary>
    ''' Reset to 0 on Load; FormClosing may set it when the user cancels the close.
    ''' </summary>
    Private miStatus As Short
    Private mbPracticeMode As Boolean
    Private mbDirty As Boolean
	Private mbLoad As Boolean
	Private mbRowInserted As Boolean

	Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

	Public WriteOnly Property PracticeMode() As Boolean
		Set(ByVal Value As Boolean)
			mbPracticeMode = Value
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

	Public WriteOnly Property UserID() As String
		Set(ByVal Value As String)
			msUserID = Value
		End Set
	End Property

	Public WriteOnly Property PracticeID() As String
		Set(ByVal Value As String)
			msPracticeID = Value
		End Set
	End Property


    Public WriteOnly Property EnterpriseID() As String
        Set(ByVal Value As String)
            msEnterpriseID = Value
        End Set
    End Property

    Public WriteOnly Property Mode() As FormModes
		Set(ByVal Value As FormModes)
			meMode = Value
		End Set
	End Property

	Public Property Dirty() As Boolean
		Get
			Dirty = mbDirty
		End Get
		Set(ByVal Value As Boolean)
			mbDirty = Value
		End Set
	End Property

	''' <summary>
	''' Keeps the shared helper objects that Load, FormClosing and the button handlers call through.
	''' </summary>
	Public Sub New(ByVal oMisc As Misc.MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As Playbook.MITAREXPlayBook, ByVal oEventSettings As EventSettings.MITAREXEventSettings)
		MyBase.New()

		'Call the initialization for the form
		InitializeComponent()

		mcMisc = oMisc
        mcODBC = oODBC
		mcPlaybook = oPlaybook
		mcEventSettings = oEventSettings
	End Sub

    Private Sub frmEPCSSetup_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
        mcPlaybook.MMStatusMsg(Playbook.StatusMsgCalls.mmStatusLoading, Nothing)

        'Default setup
        SetTabOrder()

        mcMisc.SetFormDefaults(Me, True)
        InitForm()

        ' Stays true only while Load runs; it is cleared before Load returns.
        mbLoad = True
        mbRowInserted = True

        'Set icon and form settings. 
        Images.MITAREXImages.SetupImage(imgPayer, "INTERFACES")
        ' GetHicon creates an unmanaged icon handle; cloning the icon built from it gives the form
        ' its own copy, so the handle can be destroyed without affecting the form icon and no GDI
        ' handle is leaked.
        Dim hIcon As IntPtr = CType(imgPayer.Image, Bitmap).GetHicon
        Icon = CType(Icon.FromHandle(hIcon).Clone(), Icon)
        DestroyIcon(hIcon)

        ' The path can only come from the Browse dialog, not from typing.
        txtCertFilePath.ReadOnly = True

        mbDirty = False
        mbLoad = False
        miStatus = 0
        mcPlaybook.MMStatusMsg(Playbook.StatusMsgCalls.mmStatusReady, Nothing)
        Cursor.Current = Cursors.Default
    End Sub

    'Set TAB ORDER for controls in a container; otherwise tab will not work correctly
    Private Sub SetTabOrder()
    End Sub

    Public Sub Go()
        ' ShowDialog blocks until the form closes, so the caller can read Status afterwards.
        ShowDialog()
    End Sub

    Private Sub frmEPCSSetup_FormClosing(ByVal eventSender As Object, ByVal eventArgs As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The local copy is written back in Finally, so every exit path, including each Exit Sub,
        ' applies the chosen Cancel value.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As CloseReason = eventArgs.CloseReason

        Try

            If mbDirty Then
                Dim lStatus As Short = mcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "")

                If lStatus = MsgBoxResult.Cancel Then 'User selected Cancel
                    Cancel = True
                    ' Keeps the form open and records status 3006, unless the status is already
                    ' 3011.
                    If miStatus <> 3011 Then miStatus = 3006
                    Exit Sub
                ElseIf lStatus = MsgBoxResult.No Then
                    Exit Sub
                ElseIf mbDirty Then
                    Cancel = True
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            Throw ex
        Finally
            eventArgs.Cancel = Cancel
        End Try
    End Sub

    Private Sub InitForm()
        ' Masks the typed password.
        txtCertPwd.UseSystemPasswordChar = True
    End Sub

    Private Sub cmdImportCert_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdImportCert.Click
        Dim localUserId As Integer = 0
        ' If the user value is not numeric, TryParse leaves localUserId at 0, and that 0 is what
        ' the import passes on.
        Integer.TryParse(mcMisc.User, localUserId)

        Dim certFilePath As String = txtCertFilePath.Text

        'Validation Here
        If String.IsNullOrEmpty(txtCertPwd.Text) Then
            MessageBox.Show("Please enter a certificate password.", "Certificate Import Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtCertPwd.Focus()
        ElseIf String.IsNullOrEmpty(certFilePath) Then
            MessageBox.Show("Please select a certificate file from your local system.", "Certificate Import Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtCertFilePath.Focus()
        Else
            'Set Cert for user
            Try
                ' CInt throws when UserID was never set or is not numeric; the Catch then shows
                ' the message and the form stays open, since Close runs only after a successful
                ' call.
                DataAccess.ePCSCertificate.SetCertificateForUser(CInt(msUserID), msEnterpriseID, msPracticeID, certFilePath, txtCertPwd.Text, localUserId)

                Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Certificate Import Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBrowse.Click
        Dim localUserId As Integer = 0
        Integer.TryParse(mcMisc.User, localUserId)

        Dim dr As DialogResult = certOpenFileDialog.ShowDialog()

        ' Cancelling the dialog leaves any existing path unchanged.
        If (dr = Windows.Forms.DialogResult.OK) Then
            Dim path As String = certOpenFileDialog.FileName
            txtCertFilePath.Text = path
        End If

    End Sub
End Class
