Imports GalraNo.Manager.UserAuthentication

''' <summary>
''' Asks the signed-in user for the credentials again and checks them with the user authentication
''' manager in the given authorization mode (0 the GalraNo database, 1 Active Directory, 2 Windows
''' integrated, as ZENREROUserAccessToken.AuthenticationMode). Load shows the dialog; Authentic tells
''' whether the credentials were accepted.
''' </summary>
Public Class UserAuthentication
    Inherits Form

    Private Const MODE_ACTIVE_DIRECTORY As Integer = 1
    Private Const MODE_WINDOWS_INTEGRATED As Integer = 2

    Private ReadOnly txtLoginID As New TextBox()
    Private ReadOnly txtPassword As New TextBox()
    Private ReadOnly cboDomain As New ComboBox()
    Private ReadOnly cmdOK As New Button()
    Private ReadOnly cmdCancel As New Button()
    Private ReadOnly moManager As IUserAuthenticationManager
    Private mbAuthentic As Boolean

    Public Property AuthorizationMode As Integer
    Public Property PracticeID As String

    Public Sub New()
        Me.New(New UserAuthenticationManager())
    End Sub

    Public Sub New(ByVal oManager As IUserAuthenticationManager)
        moManager = oManager
        Text = "User Authentication"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(300, 150)
        AddLabel("Login", 12)
        AddLabel("Password", 42)
        AddLabel("Domain", 72)
        txtLoginID.SetBounds(90, 10, 195, 20)
        txtPassword.SetBounds(90, 40, 195, 20)
        txtPassword.UseSystemPasswordChar = True
        cboDomain.SetBounds(90, 70, 195, 21)
        cboDomain.DropDownStyle = ComboBoxStyle.DropDownList
        cmdOK.Text = "OK"
        cmdOK.SetBounds(130, 110, 75, 25)
        cmdCancel.Text = "Cancel"
        cmdCancel.SetBounds(210, 110, 75, 25)
        cmdCancel.DialogResult = DialogResult.Cancel
        AcceptButton = cmdOK
        CancelButton = cmdCancel
        Controls.AddRange(New Control() {txtLoginID, txtPassword, cboDomain, cmdOK, cmdCancel})
        AddHandler cmdOK.Click, AddressOf cmdOK_Click
    End Sub

    Private Sub AddLabel(ByVal sText As String, ByVal iTop As Integer)
        Dim lbl As New Label()
        lbl.Text = sText
        lbl.SetBounds(12, iTop, 75, 20)
        Controls.Add(lbl)
    End Sub

    ''' <summary>True once the credentials were accepted.</summary>
    Public ReadOnly Property Authentic As Boolean
        Get
            Return mbAuthentic
        End Get
    End Property

    ''' <summary>
    ''' Windows integrated mode checks the Windows user without asking; the other modes show the
    ''' dialog until the credentials are accepted or the user cancels.
    ''' </summary>
    Public Shadows Sub Load()
        mbAuthentic = False
        If AuthorizationMode = MODE_WINDOWS_INTEGRATED Then
            mbAuthentic = moManager.AuthenticateWindowsIntegratedUser(Environment.UserName, Environment.UserDomainName)
            Return
        End If
        cboDomain.Enabled = (AuthorizationMode = MODE_ACTIVE_DIRECTORY)
        If cboDomain.Enabled Then
            cboDomain.Items.Clear()
            For Each sDomain As String In moManager.GetDomainList()
                cboDomain.Items.Add(sDomain)
            Next
            If cboDomain.Items.Count > 0 Then cboDomain.SelectedIndex = 0
        End If
        ShowDialog()
    End Sub

    ''' <summary>Checks the typed credentials; a refusal keeps the dialog open.</summary>
    Public Function CheckCredentials(ByVal sLoginID As String, ByVal sPassword As String, ByVal sDomain As String) As Boolean
        If AuthorizationMode = MODE_ACTIVE_DIRECTORY Then
            mbAuthentic = moManager.AuthenticateActiveDirectoryUser(sLoginID, sPassword, sDomain)
        Else
            mbAuthentic = moManager.AuthenticateGalraNoDatabaseUser(sLoginID, sPassword, PracticeID)
        End If
        Return mbAuthentic
    End Function

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        If CheckCredentials(txtLoginID.Text.Trim(), txtPassword.Text, CStr(cboDomain.SelectedItem)) Then
            DialogResult = DialogResult.OK
        Else
            MessageBox.Show("The login or password is not valid.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtPassword.Clear()
            txtPassword.Focus()
        End If
    End Sub
End Class
