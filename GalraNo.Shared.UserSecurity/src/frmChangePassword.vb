' Shows a credentials dialog whose Mode picks the job: "Self" changes the token's user's password
' or PIN, "SealNote" re-checks them, and the override modes verify another user's login or PIN
' plus a group permission. Callers set Mode, the captions and UserAccessToken, then call
' InitializeForm before first showing it, since Load lays out controls by Mode and prefills the
' stored old password. Load reads password rules from sys_info and hides PIN controls unless a
' preference is "1". Dirty flags kept by the text-changed handlers decide which checks cmdOK_Click
' runs; Self mode then saves hashes to user_mstr, and m_bPwdChanged reports the outcome.
#Region "Imports"
Imports System.Collections.Generic
Imports GalraNo.Data
Imports GalraNo.Core
Imports GalraNo.Shared.Licensing
Imports GalraNo.Shared.Crypto
Imports GalraNo.Epm.Utilities
Imports GalraNo.Mobile.PLSR.ClientProxy
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
#End Region

''' <summary>
''' Both buttons hide the form rather than close it, so one instance can be shown again and keeps
''' its loaded rules, dirty flags and any text that cmdOK_Click does not clear.
''' </summary>
Friend Class frmChangePassword
    Inherits System.Windows.Forms.Form

#Region "Variables"
    ''' <summary>
    ''' Indexes into the txtPwdArray control array: 0 is the old or current password, 1 the new
    ''' password and 2 its confirmation. VerifyOldPwds also uses the 0 member to index txtPIN, where
    ''' box 0 is likewise the old or entered PIN.
    ''' </summary>
    Private Enum PWD_ED_ARRAY
        noldpassword = 0
        nNewPassword
        nConfirmPassword
    End Enum

    ''' <summary>
    ''' Bit flags decoded from the sys_info pwd_format value by both LoadPasswordRequirements and
    ''' FillOutHelpInstructions; each is a distinct power of two, so rules combine by addition. For
    ''' example 37 = 32 + 4 + 1 turns on the user-name ban, the numeric rule and mixed case.
    ''' </summary>
    Private Const iRequireMixedCase As Short = 1
    Private Const iRequirePunctuation As Short = 2
    Private Const iRequireNumeric As Short = 4
    Private Const iRequireAlphabetical As Short = 8
    Private Const iNotAllowDictionaryWords As Short = 16
    Private Const iNotAllowUserNameInPwd As Short = 32

    ''' <summary>
    ''' Set by the text-changed handlers and read by cmdOK_Click to decide which verification and
    ''' save paths run. mbPinDirty turns on for a change in any PIN box but only emptying box 0
    ''' turns it off; mbPwdDirty follows the old-password box only; mbUsernameDirty follows
    ''' txtUserName.
    ''' </summary>
    Private mbPinDirty As Boolean
    Private mbPwdDirty As Boolean
    Private mbUsernameDirty As Boolean
    ''' <summary>
    ''' Result flag read by the caller once the form hides: cmdOK_Click sets it True when it
    ''' finishes with the password or PIN flag on, and cmdCancel_Click or an OK with neither flag on
    ''' sets it False.
    ''' </summary>
    Public m_bPwdChanged As Boolean
    ''' <summary>
    ''' Server time captured by SetDBDate at the start of SaveInformation.
    ''' </summary>
    Private mdtDate As Date
    ''' <summary>
    ''' Stored by InitializeForm and copied into the old-password box by the Load handler, so
    ''' InitializeForm must run before the form is first shown for the prefill to happen.
    ''' </summary>
    Private msOldPassword As String
    ''' <summary>
    ''' Identity of the user whose password or PIN is checked and saved; its LoginID, UserID and
    ''' PracticeID feed the hashes, the SQL parameters and the verification calls, so it must be set
    ''' before InitializeForm or OK is used. The override modes verify through a separate token and
    ''' take only PracticeID from this one.
    ''' </summary>
    Private moUserAccessToken As ZENREROUserAccessToken
    ''' <summary>
    ''' Loaded by LoadPasswordRequirements; both lengths are raised to 1 when sys_info holds 0 or a
    ''' non-number, so an empty entry always fails the length tests in fCheckPassword and
    ''' cmdOK_Click.
    ''' </summary>
    Private miMinimumPwdLength As Short
    Private miMinimumPINLength As Short
    ''' <summary>
    ''' Rule switches decoded from pwd_format by LoadPasswordRequirements and consulted in a fixed
    ''' order by fCheckPassword.
    ''' </summary>
    Private mbRequireMixedCase As Boolean
    Private mbRequirePunctuation As Boolean
    Private mbRequireNumeric As Boolean
    Private mbRequireAlphabetical As Boolean
    Private mbNotAllowUserNameInPwd As Boolean
    Private mbNotAllowDictionaryWords As Boolean
    ''' <summary>
    ''' Repetition and expiration settings; each limit stays 0 when its indicator column is not "Y".
    ''' miPasswordRepetitionLimit is the number of archive matches PasswordCheckArchive still
    ''' accepts, and miPasswordExpirationDays is added to the current date when SaveInformation
    ''' resets the expiry.
    ''' </summary>
    Private mbPasswordRepetition As Boolean
    Private miPasswordRepetitionLimit As Short
    Private mbPasswordExpiration As Boolean
    Private miPasswordExpirationDays As Short
    ''' <summary>
    ''' Set by the override validators to the verified user's ID as soon as the credentials pass,
    ''' before the permission query runs, so it can hold a user who was then refused.
    ''' </summary>
    Private miSupervisorUserID As Integer
    ''' <summary>
    ''' The captions are shown in lblLabel(3) and lblLabel(5) in SealNote mode only; msMode is
    ''' matched against the four mode names in MMProcessFormMode and cmdOK_Click.
    ''' </summary>
    Private msCaption2 As String
    Private msCaption1 As String
    Private msMode As String
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The help control starts with no text; in Self mode FillOutHelpInstructions later fills
        ' it with the numbered rule list and resizes it, while the other modes leave it empty.
        NgepmHelp1.Mode = 1
        NgepmHelp1.HelpText = ""
        NgepmHelp1.Go()
    End Sub

#Region "Properties"

    ''' <summary>
    ''' No member checks this for Nothing; Self mode and every verification path dereference it.
    ''' </summary>
    Public Property UserAccessToken As ZENREROUserAccessToken
        Get
            Return Me.moUserAccessToken
        End Get
        Set(ByVal Value As ZENREROUserAccessToken)
            Me.moUserAccessToken = Value
        End Set
    End Property

    ''' <summary>
    ''' Any value other than the four names handled in MMProcessFormMode leaves the designer layout
    ''' as it is, and cmdOK_Click then runs no checks before hiding the form. Set it before the form
    ''' loads and before InitializeForm, which fills the user labels only in "Self" mode.
    ''' </summary>
    Public Property Mode() As String
        Get
            Mode = msMode
        End Get
        Set(ByVal Value As String)
            msMode = Value
        End Set
    End Property

    ''' <summary>
    ''' In Self mode InitializeForm overwrites the same labels with the login ID and full name, so
    ''' these captions only appear in SealNote mode.
    ''' </summary>
    Public Property Caption1() As String
        Get
            Caption1 = msCaption1
        End Get
        Set(ByVal Value As String)
            msCaption1 = Value
        End Set
    End Property

    Public Property Caption2() As String
        Get
            Caption2 = msCaption2
        End Get
        Set(ByVal Value As String)
            msCaption2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by the caller after an override mode to learn which user passed verification; see the
    ''' field note on when it is set.
    ''' </summary>
    Public Property SupervisorUserID As Integer
        Get
            Return Me.miSupervisorUserID
        End Get
        Set(ByVal Value As Integer)
            Me.miSupervisorUserID = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Order matters here: MMProcessFormMode moves, clears and hides controls before
    ''' HidePINControls may hide more, and the old-password prefill comes last so the layout's
    ''' clearing of that box does not wipe it and its text-changed event leaves the password marked
    ''' dirty. LoadPasswordRequirements must run before OK so fCheckPassword has its rules.
    ''' </summary>
    Private Sub frmChangePassword_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        m_bPwdChanged = False

        SetTabOrder()
        MMProcessFormMode()

        'get the password requirements from sysinfo table
        LoadPasswordRequirements()

        'determine if the pin number should be hidden or unhidden
        If Not LoadPINRequirements() Then HidePINControls()

        'preserve the old password if a value was passed in
        If Len(msOldPassword) Then
            ' Len returns a non-zero count for a passed-in password, which VB treats as True. The
            ' box is locked so only the new values need typing; VerifyOldPwds unlocks it again if
            ' the stored value fails verification.
            txtPwdArray(0).ReadOnly = True
            txtPwdArray(0).Text = msOldPassword
        End If
        ' Centring comes after the mode branches have resized the form, so the final size is what
        ' gets centred.
        CenterToScreen()
    End Sub

    ''' <summary>
    ''' Each branch works in twips through the VB6 compatibility helpers; at 96 DPI one pixel is 15
    ''' twips, so the 120-twip gap under the help area is 8 pixels, the 90 twips between buttons is
    ''' 6 pixels, and the 675 and 350 margins are 45 and about 23 pixels. The override branches
    ''' place their login controls with plain 6-pixel offsets instead.
    ''' </summary>
    Private Sub MMProcessFormMode()
        'First fill out the nGHelp control
        Select Case Mode
            ' Self mode keeps all three password boxes and the PIN boxes, builds the rule list,
            ' then stacks the buttons under the help control with Cancel flush to its right edge.
            ' For example with the help control at Left 10 and Width 300 and both buttons 75 wide,
            ' Cancel lands at 235 and OK at 235 - 6 - 75 = 154.
            Case "Self"
                txtPwdArray(PWD_ED_ARRAY.noldpassword).Text = vbNullString
                txtPwdArray(PWD_ED_ARRAY.nNewPassword).Text = vbNullString

                Call FillOutHelpInstructions()

                NgepmHelp1.Left = (txtPwdArray(PWD_ED_ARRAY.noldpassword).Left)

                ' The image is pinned to the help control's right edge, so it has to be placed
                ' after the help control's Left is set on the line above.
                imgRayBans.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(NgepmHelp1.Left) + VB6.PixelsToTwipsX(NgepmHelp1.Width) - VB6.PixelsToTwipsX(imgRayBans.Width)))
                cmdOK.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(NgepmHelp1.Top) + VB6.PixelsToTwipsY(NgepmHelp1.Height) + 120))
                cmdCancel.Top = cmdOK.Top
                cmdCancel.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(NgepmHelp1.Left) + VB6.PixelsToTwipsX(NgepmHelp1.Width) - VB6.PixelsToTwipsX(cmdCancel.Width)))
                cmdOK.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdCancel.Left) - 90 - VB6.PixelsToTwipsX(cmdOK.Width)))
                ' The form is sized from the final button positions, so this must follow every
                ' button move above it.
                Me.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdOK.Top) + VB6.PixelsToTwipsY(cmdOK.Height) + 675))
                Me.Width = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdCancel.Left) + VB6.PixelsToTwipsX(cmdCancel.Width) + 350))

            ' SealNote keeps only password box 0 and PIN box 0 for re-entry, relabels them, and
            ' shows Caption1 and Caption2 as the patient and note; the note panel and its shadow
            ' replace the help control as the anchor for the image and the buttons.
            Case "SealNote"
                txtPIN(1).Visible = False
                txtPIN(2).Visible = False
                lblLabel(7).Visible = False
                lblLabel(8).Text = "Re-Enter Logon PIN"
                lblLabel(9).Visible = False

                lblLabel(0).Text = "Patient:"
                lblLabel(1).Text = "Re-Enter Logon Password"
                lblLabel(2).Visible = False
                lblLabel(3).Text = Caption1
                lblLabel(4).Text = "Note:"
                lblLabel(5).Text = Caption2
                lblLabel(6).Visible = False

                txtPwdArray(PWD_ED_ARRAY.noldpassword).Text = vbNullString
                txtPwdArray(PWD_ED_ARRAY.nNewPassword).Text = vbNullString
                txtPwdArray(PWD_ED_ARRAY.nConfirmPassword).Text = vbNullString

                txtPwdArray(PWD_ED_ARRAY.nNewPassword).Visible = False
                txtPwdArray(PWD_ED_ARRAY.nConfirmPassword).Visible = False

                imgRayBans.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(recHelpShadow.Left) + VB6.PixelsToTwipsX(recHelpShadow.Width) - VB6.PixelsToTwipsX(imgRayBans.Width)))
                pnlHelpNote0.Visible = True
                recHelpShadow.Visible = True
                ' OLE colours are laid out as &HBBGGRR, so this gives red 255, green 255 and blue
                ' 192, a pale yellow.
                pnlHelpNote0.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)


                ' The note panel sits 75 twips (5 pixels at 96 DPI) below the password box and the
                ' shadow 30 twips (2 pixels) lower than the panel; the buttons then key off the
                ' shadow rather than the panel.
                pnlHelpNote0.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(txtPwdArray(PWD_ED_ARRAY.noldpassword).Top) + VB6.PixelsToTwipsY(txtPwdArray(PWD_ED_ARRAY.noldpassword).Height) + 75))
                recHelpShadow.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(pnlHelpNote0.Top) + 30))

                cmdOK.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(recHelpShadow.Top) + VB6.PixelsToTwipsY(recHelpShadow.Height) + 120))
                cmdCancel.Top = cmdOK.Top
                cmdCancel.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(recHelpShadow.Left) + VB6.PixelsToTwipsX(recHelpShadow.Width) - VB6.PixelsToTwipsX(cmdCancel.Width)))
                cmdOK.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdCancel.Left) - 90 - VB6.PixelsToTwipsX(cmdOK.Width)))
                Me.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdOK.Top) + VB6.PixelsToTwipsY(cmdOK.Height) + 675))
                Me.Width = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdCancel.Left) + VB6.PixelsToTwipsX(cmdCancel.Width) + 350))

                'set the form name, and instruction lines
                Me.Text = "Seal Note"
                lblHelpText(1).Text = "Re-Enter your logon password or pin to seal the note."

            ' Puts the login-name label and box where the name panel was, then places the divider
            ' and PIN box 0 to their right with 6-pixel gaps. For example with txtUserName at Left
            ' 20 and Width 150 the divider starts at 176, and with a divider 2 pixels wide the PIN
            ' caption and box start at 184.
            Case "OverrideConflict"
                ' show a logon id and password field in place of the user name panel
                lblUsername.Location = pnlName.Location
                txtUserName.Left = pnlName.Left
                txtUserName.Top = lblUsername.Top + lblUsername.Height

                lblLabel(1).Text = "Password"
                lblDivider.Visible = True
                lblDivider.Top = lblUsername.Top

                lblDivider.Left = txtUserName.Left + txtUserName.Width + 6
                ' Moving the divider to the back of the z-order keeps it from being drawn over the
                ' controls it overlaps.
                lblDivider.SendToBack()

                lblLabel(8).Text = "Or Enter Your PIN#"
                lblLabel(8).Top = lblUsername.Top
                lblLabel(8).Left = lblDivider.Left + lblDivider.Width + 6

                txtPIN(0).Left = lblDivider.Left + lblDivider.Width + 6
                txtPIN(0).Top = txtUserName.Top

                txtPwdArray(PWD_ED_ARRAY.noldpassword).Width = txtUserName.Width

                ' The name panel is hidden because the login box now occupies its spot; PIN boxes
                ' 1 and 2 and the new and confirm password boxes are hidden because only one
                ' credential is entered in this mode.
                pnlName.Visible = False

                txtPIN(1).Visible = False
                txtPIN(2).Visible = False
                lblLabel(7).Visible = False
                lblLabel(9).Visible = False

                lblLabel(2).Visible = False
                lblLabel(6).Visible = False

                txtPwdArray(PWD_ED_ARRAY.noldpassword).Text = vbNullString
                txtPwdArray(PWD_ED_ARRAY.nNewPassword).Text = vbNullString
                txtPwdArray(PWD_ED_ARRAY.nConfirmPassword).Text = vbNullString

                txtPwdArray(PWD_ED_ARRAY.nNewPassword).Visible = False
                txtPwdArray(PWD_ED_ARRAY.nConfirmPassword).Visible = False

                imgRayBans.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(recHelpShadow.Left) + VB6.PixelsToTwipsX(recHelpShadow.Width) - VB6.PixelsToTwipsX(imgRayBans.Width)))
                pnlHelpNote0.Visible = True
                recHelpShadow.Visible = True
                pnlHelpNote0.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)


                pnlHelpNote0.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(txtPwdArray(PWD_ED_ARRAY.noldpassword).Top) + VB6.PixelsToTwipsY(txtPwdArray(PWD_ED_ARRAY.noldpassword).Height) + 75))
                recHelpShadow.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(pnlHelpNote0.Top) + 30))

                cmdOK.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(recHelpShadow.Top) + VB6.PixelsToTwipsY(recHelpShadow.Height) + 120))
                cmdCancel.Top = cmdOK.Top
                cmdCancel.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(recHelpShadow.Left) + VB6.PixelsToTwipsX(recHelpShadow.Width) - VB6.PixelsToTwipsX(cmdCancel.Width)))
                cmdOK.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdCancel.Left) - 90 - VB6.PixelsToTwipsX(cmdOK.Width)))
                Me.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdOK.Top) + VB6.PixelsToTwipsY(cmdOK.Height) + 675))
                Me.Width = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdCancel.Left) + VB6.PixelsToTwipsX(cmdCancel.Width) + 350))

                'set the form name, and instruction lines
                Me.Text = "Appointment Override Conflict"
                lblHelpText(0).Text = "Overriding a Scheduling Conflict"
                lblHelpText(1).Text = "Enter your login and password or PIN#."
                lblHelpText(5).Text = "NOTE: You must have security access to do this."
            ' Uses the same placement as OverrideConflict and differs in the title, the help lines
            ' and the validator that cmdOK_Click calls for it.
            Case "OverrideDupePerson"
                ' show a logon id and password field in place of the user name panel
                lblUsername.Location = pnlName.Location
                txtUserName.Left = pnlName.Left
                txtUserName.Top = lblUsername.Top + lblUsername.Height
                lblLabel(1).Text = "Password"
                lblDivider.Visible = True
                lblDivider.Top = lblUsername.Top

                lblDivider.Left = txtUserName.Left + txtUserName.Width + 6

                lblLabel(8).Text = "Or Enter Your PIN#"
                lblLabel(8).Top = lblUsername.Top
                lblLabel(8).Left = lblDivider.Left + lblDivider.Width + 6
                txtPIN(0).Left = lblDivider.Left + lblDivider.Width + 6
                txtPIN(0).Top = txtUserName.Top

                pnlName.Visible = False

                txtPIN(1).Visible = False
                txtPIN(2).Visible = False
                lblLabel(7).Visible = False
                lblLabel(9).Visible = False

                lblLabel(2).Visible = False
                lblLabel(6).Visible = False

                txtPwdArray(PWD_ED_ARRAY.noldpassword).Text = vbNullString
                txtPwdArray(PWD_ED_ARRAY.nNewPassword).Text = vbNullString
                txtPwdArray(PWD_ED_ARRAY.nConfirmPassword).Text = vbNullString

                txtPwdArray(PWD_ED_ARRAY.nNewPassword).Visible = False
                txtPwdArray(PWD_ED_ARRAY.nConfirmPassword).Visible = False

                imgRayBans.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(recHelpShadow.Left) + VB6.PixelsToTwipsX(recHelpShadow.Width) - VB6.PixelsToTwipsX(imgRayBans.Width)))
                pnlHelpNote0.Visible = True
                recHelpShadow.Visible = True
                pnlHelpNote0.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)


                pnlHelpNote0.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(txtPwdArray(PWD_ED_ARRAY.noldpassword).Top) + VB6.PixelsToTwipsY(txtPwdArray(PWD_ED_ARRAY.noldpassword).Height) + 75))
                recHelpShadow.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(pnlHelpNote0.Top) + 30))

                cmdOK.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(recHelpShadow.Top) + VB6.PixelsToTwipsY(recHelpShadow.Height) + 120))
                cmdCancel.Top = cmdOK.Top
                cmdCancel.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(recHelpShadow.Left) + VB6.PixelsToTwipsX(recHelpShadow.Width) - VB6.PixelsToTwipsX(cmdCancel.Width)))
                cmdOK.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdCancel.Left) - 90 - VB6.PixelsToTwipsX(cmdOK.Width)))
                Me.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdOK.Top) + VB6.PixelsToTwipsY(cmdOK.Height) + 675))
                Me.Width = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdCancel.Left) + VB6.PixelsToTwipsX(cmdCancel.Width) + 350))

                'set the form name, and instruction lines
                Me.Text = "Override Duplicate Person"
                lblHelpText(0).Text = "Overriding creating a duplicate person"
                lblHelpText(1).Text = "Enter your login and password or PIN#."
                lblHelpText(5).Text = "NOTE: You must have security access to do this."
        End Select

    End Sub

    ''' <summary>
    ''' Builds the numbered rule list for Self mode from its own read of sys_info, apart from the
    ''' fields LoadPasswordRequirements fills. CurrentText grows by one slot per rule with ReDim
    ''' Preserve and slot 0 is never used, so iRow is both the last index and the count; the order
    ''' of the If blocks sets the numbering shown.
    ''' </summary>
    Private Sub FillOutHelpInstructions()

        'Pay attention to the order of the lines added to the help control.

        Dim i As Short
        Dim CurrentText(0) As String
        Dim PasswordFormat As Integer
        Dim NewHeight As Integer
        Dim sb As String = String.Empty
        Dim sSQL As String = String.Empty
        Dim iRow As Short = 0
        Dim p_colParams As New List(Of SmartParam)

        Try

            sSQL = "SELECT pwd_min_len, pwd_format, password_expiration_days_ind,password_expiration_days, inactive_user_days_ind, inactive_user_days, password_repetition_ind, password_repetition_limit, pin_min_len " & _
                   "FROM sys_info"

            Using oDataClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient()

                Using oSmartReader As New SmartDataReader(sSQL, oDataClient, p_colParams.ToArray)

                    If oSmartReader.Read Then

                        iRow = 1

                        ReDim Preserve CurrentText(iRow)
                        ' The length line is item 1 whenever a sys_info row exists; without a row
                        ' iRow stays 0 and the help text ends up empty.
                        CurrentText(iRow) = "Password must be a minimum of " & CStr(DirectCast(oSmartReader.Item("pwd_min_len"), NGValue).GetString) & " characters."

                        ' An empty pwd_format means no format rules, and a value TryParse cannot
                        ' read also leaves PasswordFormat at 0.
                        If String.IsNullOrEmpty(DirectCast(oSmartReader.Item("pwd_format"), NGValue).GetValue.ToString) Then
                            PasswordFormat = 0
                        Else
                            Integer.TryParse(DirectCast(oSmartReader.Item("pwd_format"), NGValue).GetString, PasswordFormat)
                        End If
                        ' Each matching bit adds one line. For pwd_format 37 the lines become 1
                        ' length, 2 mixed case, 3 numeric, 4 no user name; the user-name test (32)
                        ' comes before the dictionary test (16), so the listing order differs from
                        ' the bit values.
                        If (PasswordFormat And iRequireMixedCase) = iRequireMixedCase Then
                            iRow = iRow + 1
                            ReDim Preserve CurrentText(iRow)
                            CurrentText(iRow) = "Must contain upper and lower case characters."
                        End If
                        If (PasswordFormat And iRequirePunctuation) = iRequirePunctuation Then
                            iRow = iRow + 1
                            ReDim Preserve CurrentText(iRow)
                            CurrentText(iRow) = "Must contain punctuation characters."
                        End If
                        If (PasswordFormat And iRequireNumeric) = iRequireNumeric Then
                            iRow = iRow + 1
                            ReDim Preserve CurrentText(iRow)
                            CurrentText(iRow) = "Must contain numeric characters."
                        End If
                        If (PasswordFormat And iRequireAlphabetical) = iRequireAlphabetical Then
                            iRow = iRow + 1
                            ReDim Preserve CurrentText(iRow)
                            CurrentText(iRow) = "Must contain alphabetical characters."
                        End If
                        If (PasswordFormat And iNotAllowUserNameInPwd) = iNotAllowUserNameInPwd Then
                            iRow = iRow + 1
                            ReDim Preserve CurrentText(iRow)
                            CurrentText(iRow) = "No part of the UserID or User's Name is allowed."
                        End If
                        If (PasswordFormat And iNotAllowDictionaryWords) = iNotAllowDictionaryWords Then
                            iRow = iRow + 1
                            ReDim Preserve CurrentText(iRow)
                            CurrentText(iRow) = "No common dictionary words are allowed."
                        End If

                        ' The repetition line is added only for an exact "Y" and quotes the limit
                        ' text as stored.
                        If DirectCast(oSmartReader.Item("password_repetition_ind"), NGValue).GetValue.ToString = "Y" Then
                            iRow = iRow + 1
                            ReDim Preserve CurrentText(iRow)
                            CurrentText(iRow) = "The previous " & DirectCast(oSmartReader.Item("password_repetition_limit"), NGValue).GetString & " used passwords are not allowed."
                        End If

                    End If

                End Using

            End Using

            ' Each rule becomes a line such as "2.  Must contain numeric characters." ended by CR
            ' LF.
            For i = 1 To iRow
                sb = sb & i & ".  " & CurrentText(i) & vbCr & vbLf
            Next

            'These are for display
            NewHeight = 15 * iRow + 20
            ' Height grows 15 pixels per rule plus 20, so four rules give 15 * 4 + 20 = 80 and no
            ' row gives 20; Go is called after the new height and text are set, as in the
            ' constructor.
            NgepmHelp1.Height = NewHeight
            NgepmHelp1.HelpText = sb
            NgepmHelp1.Go()

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the value differs from both its upper-case and lower-case forms,
    ''' meaning it holds at least one letter of each case. "Abc1" passes; "abc1" equals its
    ''' lower-case form and "1234" equals both, so they fail, as does an empty string.
    ''' </summary>
    Private Function fCheckForMixedCase(ByRef sValue As String) As Boolean

        Dim sName As String

        sName = UCase(sValue)
        If sName = sValue Then
            fCheckForMixedCase = False
        Else
            sName = LCase(sValue)
            If sName = sValue Then
                fCheckForMixedCase = False
            Else
                fCheckForMixedCase = True
            End If
        End If


    End Function

    ''' <summary>
    ''' Scans left to right and returns on the first character from a fixed set of 15: ! " ' ( ) , -
    ''' . : ; ? [ ] / and \. Other symbols such as @, # or $ do not count, so "pass@word" fails and
    ''' "pass.word" passes; an empty value skips the loop and returns False.
    ''' </summary>
    Private Function fCheckForPunctuation(ByRef sValue As String) As Boolean

        Dim iCount As Short
        Dim sCharacter As String
        For iCount = 1 To Len(sValue)
            sCharacter = Mid(sValue, iCount, 1)
            If sCharacter = "!" Or sCharacter = """" Or sCharacter = "'" Or sCharacter = "(" Or sCharacter = ")" Or sCharacter = "," Or sCharacter = "-" Or sCharacter = "." Or sCharacter = ":" Or sCharacter = ";" Or sCharacter = "?" Or sCharacter = "[" Or sCharacter = "]" Or sCharacter = "/" Or sCharacter = "\" Then
                fCheckForPunctuation = True
                Exit Function
            End If
        Next iCount
        fCheckForPunctuation = False

    End Function

    ''' <summary>
    ''' Passes on the first character matching the Like range [a-zA-Z]; "1234!" fails, "12a4"
    ''' passes, and an empty value returns False.
    ''' </summary>
    Private Function fCheckIfAlphabetical(ByRef sValue As String) As Boolean

        Dim iCount As Short
        Dim sCharacter As String

        For iCount = 1 To Len(sValue)
            sCharacter = Mid(sValue, iCount, 1)
            If sCharacter Like "[a-zA-Z]" Then
                fCheckIfAlphabetical = True
                Exit Function
            End If
        Next iCount
        fCheckIfAlphabetical = False

    End Function

    ''' <summary>
    ''' Tests each one-character substring with IsNumeric and returns True at the first hit, so
    ''' "abc7" passes while "abc" or an empty value fails.
    ''' </summary>
    Private Function fCheckIfNumeric(ByRef sValue As String) As Boolean

        Dim iCount As Short
        Dim sCharacter As String

        For iCount = 1 To Len(sValue)
            sCharacter = Mid(sValue, iCount, 1)
            If (IsNumeric(sCharacter)) Then
                fCheckIfNumeric = True
                Exit Function
            End If
        Next iCount
        fCheckIfNumeric = False

    End Function

    ''' <summary>
    ''' Applies the loaded rules in a fixed order: length, mixed case, punctuation, digits, letters,
    ''' dictionary, user name, repetition. The first rule that fails shows its own message and
    ''' returns False, so the user learns of one problem per OK click. For example with a minimum of
    ''' 8 and mixed case required, "abc" is stopped by length and "abcdefgh" by mixed case.
    ''' </summary>
    Private Function fCheckPassword(ByRef sValue As String) As Boolean

        fCheckPassword = False
        If (miMinimumPwdLength > Len(sValue)) Then
            MsgBox("Your password must be minimum " & miMinimumPwdLength & " character(s) long.", MsgBoxStyle.Information, "Invalid Password Length")
            Exit Function
        End If
        If (mbRequireMixedCase) Then 'we need to check for uppercase and lowercase
            If (Not fCheckForMixedCase(sValue)) Then
                MsgBox("Your password must contain mixed case characters.", MsgBoxStyle.Information, "Invalid Password Format")
                Exit Function
            End If
        End If
        If (mbRequirePunctuation) Then
            If (Not fCheckForPunctuation(sValue)) Then
                MsgBox("Your password must contain punctuation.", MsgBoxStyle.Information, "Invalid Password Format")
                Exit Function
            End If
        End If
        If mbRequireNumeric Then
            If Not fCheckIfNumeric(sValue) Then
                MsgBox("Your password must contain numeric characters.", MsgBoxStyle.Information, "Invalid Password Format")
                Exit Function
            End If
        End If
        If mbRequireAlphabetical Then
            If Not fCheckIfAlphabetical(sValue) Then
                MsgBox("Your password must contain letters.", MsgBoxStyle.Information, "Invalid Password Format")
                Exit Function
            End If
        End If

        If mbNotAllowDictionaryWords Then
            If Not (PasswordCheckDictionary(sValue)) Then
                MsgBox("Invalid password.  Password found in list of common dictionary words.", MsgBoxStyle.Information, "Invalid Password Format")
                Exit Function
            End If
        End If
        If mbNotAllowUserNameInPwd Then
            If Not (PasswordCheckUserName(sValue)) Then
                MsgBox("Invalid password.  Password can not contain any part of your UserID or User's name.", MsgBoxStyle.Information, "Invalid Password Format")
                Exit Function
            End If
        End If

        ' PasswordCheckArchive takes no argument; it reads the new-password box directly, which
        ' holds the same text cmdOK_Click passes in as sValue.
        If mbPasswordRepetition Then
            If Not PasswordCheckArchive() Then
                MsgBox("Invalid password. This password has already been used. Please enter a different password.", MsgBoxStyle.Exclamation)
                Exit Function
            End If
        End If

        fCheckPassword = True

    End Function

    ''' <summary>
    ''' Returns False when sSearchName occurs anywhere inside sValue, comparing upper-cased copies,
    ''' and True otherwise. Either string shorter than 2 characters after trimming is skipped as
    ''' True, so single initials never block a password. For example "jo" inside "Major1" gives
    ''' False, while "J" gives True.
    ''' </summary>
    Private Function CheckName(ByRef sSearchName As String, ByRef sValue As String) As Boolean

        'Initialize checkname to .true.
        CheckName = True
        If Trim(sSearchName) = vbNullString Or Len(Trim(sSearchName)) < 2 Then Exit Function
        If Trim(sValue) = vbNullString Or Len(Trim(sValue)) < 2 Then Exit Function
        If InStr(1, UCase(sValue), UCase(sSearchName)) > 0 Then
            CheckName = False
        End If

    End Function

    ''' <summary>
    ''' Checks the login text in lblLabel(3) first, then each space-separated word of the full name
    ''' in lblLabel(5); InitializeForm puts these values there in Self mode. Any hit returns False.
    ''' </summary>
    Private Function PasswordCheckUserName(ByRef sValue As String) As Boolean

        Dim sSearchName As String
        Dim sName As String

        PasswordCheckUserName = True
        ' Returns True at once when the rule is off, so callers may skip checking the flag
        ' themselves.
        If Not mbNotAllowUserNameInPwd Then Exit Function
        If Not (CheckName(lblLabel(3).Text, sValue)) Then
            PasswordCheckUserName = False
            Exit Function
        End If

        sSearchName = lblLabel(5).Text
        ' Peels one word per pass: InStr finds the first space, Left takes the text up to and
        ' including it, and Right later drops that word. For "Mary Ann Smith" the passes test
        ' "Mary", then "Ann", then "Smith", which has no space, so InStr gives 0, Left gives an
        ' empty string and the Else branch tests the remainder and empties it to end the loop.
        Do Until Trim(sSearchName) = vbNullString
            sName = Trim(Strings.Left(sSearchName, InStr(1, sSearchName, Space(1))))
            If sName <> vbNullString Then
                If (Not (CheckName(sName, sValue))) Then
                    PasswordCheckUserName = False
                    Exit Do
                End If
            Else
                If Trim(sSearchName) <> vbNullString Then
                    If (Not (CheckName(Trim(sSearchName), sValue))) Then
                        PasswordCheckUserName = False
                        Exit Do
                    End If
                End If
                sName = vbNullString
                sSearchName = vbNullString
            End If
            If Len(sName) > 0 Then
                ' Removes the word just tested; its trailing space survives and is trimmed on the
                ' next line, so repeated spaces between names are absorbed too.
                sSearchName = Strings.Right(sSearchName, Len(sSearchName) - Len(sName))
            End If
            sSearchName = Trim(sSearchName)
        Loop

    End Function

    ''' <summary>
    ''' Hashes the lower-cased login ID, ngHash and the trimmed new password with the SHA1 helper,
    ''' then counts rows in password_archive_list with that hash for this user.
    ''' UpdatePasswordArchive builds the identical input, so the two must change together or earlier
    ''' entries stop matching. The password is refused only when the count exceeds
    ''' miPasswordRepetitionLimit: with a limit of 2, two earlier matches still pass and a third is
    ''' refused.
    ''' </summary>
    Private Function PasswordCheckArchive() As Boolean

        'This function was added for sectester design change 3064

        Dim sSQL As String
        Dim iRecordCoun As Integer = 0
        Dim oSmartValue As SmartValue
        Dim oSHA1 As New SHA1
        Dim sHashedPassword As String = String.Empty
        Dim p_colParams As New List(Of SmartParam)

        Try
            'hash the password
            sHashedPassword = oSHA1.GetHash(LCase(Me.moUserAccessToken.LoginID) & ngHash & Trim(txtPwdArray(1).Text), HashType.SHA1)

            p_colParams.Add(New SmartParam("@user_id", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))
            p_colParams.Add(New SmartParam("@archived_password", sHashedPassword, ParameterDirection.Input))

            sSQL = "SELECT COUNT(*) AS record_count FROM password_archive_list " & _
                   "WHERE user_id = @user_id AND archived_password = @archived_password "

            Using oDataClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient()

                oSmartValue = oDataClient.ExecuteSmartValue(sSQL, p_colParams.ToArray)

                ' A missing or null result leaves the count at 0, which passes.
                If oSmartValue IsNot Nothing AndAlso Not oSmartValue.IsDBNull Then
                    iRecordCoun = oSmartValue.GetInt32
                End If

            End Using

            If iRecordCoun > Me.miPasswordRepetitionLimit Then
                PasswordCheckArchive = False
            Else
                PasswordCheckArchive = True
            End If
        Finally
            oSHA1 = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Adds one archive row per saved password change with the same hash input as
    ''' PasswordCheckArchive; SaveInformation calls it after user_mstr is updated, so each reuse
    ''' raises the count that check compares with the limit.
    ''' </summary>
    Private Sub UpdatePasswordArchive()

        'This function was added for sectester design change 3064

        Dim sSQL As String = String.Empty
        Dim oSHA1 As New SHA1
        Dim sHashedPassword As String = String.Empty
        Dim p_colParams As New List(Of SmartParam)

        Try

            'hash the password
            sHashedPassword = oSHA1.GetHash(LCase(Me.moUserAccessToken.LoginID) & ngHash & Trim(txtPwdArray(1).Text), HashType.SHA1)

            p_colParams.Add(New SmartParam("@user_id", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))
            p_colParams.Add(New SmartParam("@archived_password", sHashedPassword, ParameterDirection.Input))
            p_colParams.Add(New SmartParam("@modified_by", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))
            p_colParams.Add(New SmartParam("@created_by", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))

            sSQL = "INSERT INTO password_archive_list (user_id, archived_password, modified_by, created_by) " & _
                   "VALUES (@user_id, @archived_password, @modified_by, @created_by)"

            Using oDataClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient()

                oDataClient.ExecuteNonQuery(sSQL, p_colParams.ToArray)

            End Using

        Finally
            oSHA1 = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Looks for the whole trimmed, upper-cased password as an exact entry in password_dictionary;
    ''' a word merely contained in the password does not match, so "summer" is caught when listed
    ''' but "summer!1" is not. When the rule is off it exits before any assignment and returns
    ''' False, so callers check mbNotAllowDictionaryWords first, as fCheckPassword does.
    ''' </summary>
    Private Function PasswordCheckDictionary(ByVal sValue As String) As Boolean

        Dim sSQL As String
        Dim iRecordCount As Integer = 0
        Dim oSmartValue As SmartValue
        Dim sUpperValue As String = String.Empty
        Dim p_colParams As New List(Of SmartParam)

        If Not mbNotAllowDictionaryWords Then Exit Function

        Try
            p_colParams.Add(New SmartParam("@common_word", sValue.Trim.ToUpper, ParameterDirection.Input))

            sSQL = "SELECT COUNT(*) AS record_count FROM password_dictionary " & _
                   "WHERE UPPER(common_word) = @common_word "

            Using oDataClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient()

                oSmartValue = oDataClient.ExecuteSmartValue(sSQL, p_colParams.ToArray)

                If oSmartValue IsNot Nothing AndAlso Not oSmartValue.IsDBNull Then
                    iRecordCount = oSmartValue.GetInt32
                End If

            End Using

            If iRecordCount > 0 Then
                PasswordCheckDictionary = False
            Else
                PasswordCheckDictionary = True
            End If
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Runs the checks for the current Mode and leaves the form visible with an Exit Sub at the
    ''' first failure, so the user can correct the input and press OK again. Only when every
    ''' applicable check and save passes does it record m_bPwdChanged, clear the entry boxes and
    ''' hide the form.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        Select Case Mode
            Case "Self"
                ' Self mode enters the password path only when the old-password box has text. When
                ' a PIN change is also pending, the save is left to the PIN block below, because
                ' SaveInformation handles both flags in a single call; with only a password change
                ' it saves here.
                If mbPwdDirty Then
                    If Not (VerifyOldPwds()) Then
                        Exit Sub
                    End If

                    If Not fCheckPassword(txtPwdArray(PWD_ED_ARRAY.nNewPassword).Text) Then Exit Sub
                    If Not InformationValid() Then
                        Exit Sub
                    End If
                    If Not mbPinDirty AndAlso Not SaveInformation() Then
                        Exit Sub
                    End If

                End If

                ' The PIN path verifies box 0 as the old PIN, then enforces the minimum length and
                ' an exact match between new box 1 and confirm box 2 before saving. With a minimum
                ' of 4, "123" is refused for length.
                If mbPinDirty Then
                    If Not VerifyOldPIN() Then Exit Sub

                    'validate that the pin length is the minimum
                    If miMinimumPINLength > Len(txtPIN(1).Text) Then
                        MsgBox("Your PIN must be minimum " & miMinimumPINLength & " character(s) long.", MsgBoxStyle.Information, "Invalid PIN Length")
                        Exit Sub
                    End If

                    'validate that the new pin matches the confirmation
                    If txtPIN(1).Text <> txtPIN(2).Text Then
                        MsgBox("Please redo PIN" & vbCr & "Confirm field does not match", MsgBoxStyle.Exclamation, Me.Text)
                        txtPIN(1).Focus()
                        Exit Sub
                    End If

                    If Not SaveInformation() Then
                        Exit Sub
                    End If

                End If
            ' SealNote only verifies whichever credential was entered and saves nothing; with both
            ' boxes empty it falls through and reports m_bPwdChanged as False.
            Case "SealNote"
                If mbPwdDirty Then
                    If Not VerifyOldPwds() Then
                        Exit Sub
                    End If
                End If

                If mbPinDirty Then
                    If Not (VerifyOldPIN()) Then
                        Exit Sub
                    End If
                End If

            ' Text in either the login box or the password box sends the pair to the password
            ' check, and a PIN in box 0 runs the PIN check as well; both must pass when both are
            ' filled.
            Case "OverrideConflict"
                If mbPwdDirty Or mbUsernameDirty Then
                    If Not ValidateUserOverrideConflict(False) Then
                        Exit Sub
                    End If
                End If

                If mbPinDirty Then
                    If Not ValidateUserOverrideConflict(True) Then
                        Exit Sub
                    End If
                End If

            Case "OverrideDupePerson"
                If mbPwdDirty Or mbUsernameDirty Then
                    If Not ValidateUserOverrideDupePerson(False) Then
                        Exit Sub
                    End If
                End If

                If mbPinDirty Then
                    If Not ValidateUserOverrideDupePerson(True) Then
                        Exit Sub
                    End If
                End If

        End Select

        ' Computed before the boxes are cleared below, because clearing them fires the
        ' text-changed handlers and resets the dirty flags.
        If Not mbPwdDirty And Not mbPinDirty Then
            m_bPwdChanged = False
        Else
            m_bPwdChanged = True
        End If
        ' Set the values to null in case dialog box gets called again
        txtUserName.Text = vbNullString
        ' Clearing these boxes when they held text also resets mbUsernameDirty, mbPwdDirty and
        ' mbPinDirty through their handlers, so a reused instance does not start with stale flags
        ' from them; the new, confirm and other PIN boxes keep their text.
        txtPwdArray(0).Text = vbNullString
        txtPIN(0).Text = vbNullString


        Me.Visible = False

    End Sub

    ''' <summary>
    ''' Cancel leaves every box as typed and only reports no change before hiding.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        m_bPwdChanged = False
        Me.Visible = False

    End Sub

    ''' <summary>
    ''' Needs text in either the old-password box or PIN box 0 (the enum's 0 member indexes both
    ''' arrays), then verifies the password box text against the token's own login and practice
    ''' through VerifyUser. On failure the box is unlocked, in case Load prefilled it read-only, and
    ''' its text is selected so typing replaces it.
    ''' </summary>
    Private Function VerifyOldPwds() As Boolean

        Dim result As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES

        'Verify old passwords are same as logged in
        'determine whether the user uses pin # or regular password
        If Len(txtPwdArray(PWD_ED_ARRAY.noldpassword).Text) = 0 And Len(txtPIN(PWD_ED_ARRAY.noldpassword).Text) = 0 Then
            If Me.Mode = "Self" Then
                MsgBox("You must fill in the old password or old PIN", MsgBoxStyle.Exclamation, Me.Text)
            Else
                MsgBox("You must fill in your password", MsgBoxStyle.Exclamation, Me.Text)
            End If
            txtPwdArray(PWD_ED_ARRAY.noldpassword).Focus()
            Return False
        End If

        result = Me.moUserAccessToken.VerifyUser(Me.moUserAccessToken.LoginID, txtPwdArray(PWD_ED_ARRAY.noldpassword).Text, Me.moUserAccessToken.PracticeID)

        'If result = *incorrect user password* Then Let the user know so they can re-enter information
        If Not (result = ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL) Then
            If Me.Mode = "Self" Then
                MsgBox("Incorrect Old Password", MsgBoxStyle.Exclamation, Me.Text)
            Else
                MsgBox("Incorrect Password", MsgBoxStyle.Exclamation, Me.Text)
            End If

            VerifyOldPwds = False

            txtPwdArray(PWD_ED_ARRAY.noldpassword).ReadOnly = False

            txtPwdArray(PWD_ED_ARRAY.noldpassword).Focus()
            txtPwdArray(PWD_ED_ARRAY.noldpassword).SelectionStart = 0
            txtPwdArray(PWD_ED_ARRAY.noldpassword).SelectionLength = Len(txtPwdArray(PWD_ED_ARRAY.noldpassword).Text)
        Else
            VerifyOldPwds = True
        End If

    End Function

    ''' <summary>
    ''' Checks PIN box 0 through VerifyUserPINAndUserID with the token's UserID, so a valid PIN
    ''' belonging to another user does not pass. On failure the box is made editable and its text
    ''' selected for retyping.
    ''' </summary>
    Private Function VerifyOldPIN() As Boolean

        Dim nCanRetainPIN As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES

        'Verify old passwords are same as logged in

        'determine whether the user uses pin # or regular password
        If Len(txtPIN(0).Text) = 0 Then
            If Me.Mode = "Self" Then
                MsgBox("You must fill in the old PIN", MsgBoxStyle.Exclamation, Text)
            Else
                MsgBox("You must fill in your PIN", MsgBoxStyle.Exclamation, Text)
            End If
            txtPIN(0).Focus()
            Return False
        End If

        nCanRetainPIN = moUserAccessToken.VerifyUserPINAndUserID(txtPIN(0).Text, Me.moUserAccessToken.UserID)

        'If result = *incorrect user password* Then Let the user know so they can re-enter information
        If Not (nCanRetainPIN = ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL) Then
            If Me.Mode = "Self" Then
                MsgBox("Incorrect Old PIN", MsgBoxStyle.Exclamation, Text)
            Else
                MsgBox("Incorrect PIN", MsgBoxStyle.Exclamation, Text)
            End If
            VerifyOldPIN = False

            txtPIN(0).ReadOnly = False

            txtPIN(0).Focus()
            txtPIN(0).SelectionStart = 0
            txtPIN(0).SelectionLength = Len(txtPIN(0).Text)
        Else
            VerifyOldPIN = True
        End If

    End Function

    ''' <summary>
    ''' Flags the first of the three password boxes holding fewer than 6 characters, focuses it and
    ''' shows one message; liCount acts as a 0 or 1 marker that VB turns into the If test. This
    ''' fixed 6 is separate from the sys_info minimum held in miMinimumPwdLength.
    ''' </summary>
    Private Function DataCorrectLength() As Boolean

        Dim Index As Short
        Dim liCount As Short

        DataCorrectLength = True
        liCount = 0


        For Index = PWD_ED_ARRAY.noldpassword To PWD_ED_ARRAY.nConfirmPassword Step 1
            If Len(txtPwdArray(Index).Text) < 6 Then
                txtPwdArray(Index).Focus()
                liCount = 1
                Exit For
            End If
        Next Index

        If liCount Then
            DataCorrectLength = False
            MsgBox("The minimum length for this field is 6 characters", MsgBoxStyle.Exclamation, Text)
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' First requires the new and confirm boxes to match; otherwise it focuses the new box and
    ''' returns False. It then hashes the new password the same way SaveInformation will
    ''' (lower-cased login ID, ngHash, untrimmed text) and compares it with the hash stored in
    ''' user_mstr, refusing a new password equal to the current one. Earlier passwords are left to
    ''' PasswordCheckArchive.
    ''' </summary>
    Private Function InformationValid() As Boolean

        Dim result As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES
        Dim sRetainPassword As String = String.Empty
        Dim sOldPassword As String = String.Empty
        Dim sNewPassword As String = String.Empty
        Dim oSmartValue As SmartValue
        Dim sSQL As String = String.Empty
        Dim oSha1 As New SHA1
        Dim p_colParams As New List(Of SmartParam)

        InformationValid = False
        oSmartValue = Nothing

        If Not (txtPwdArray(PWD_ED_ARRAY.nNewPassword).Text = txtPwdArray(PWD_ED_ARRAY.nConfirmPassword).Text) Then
            MsgBox("Please redo Password" & vbCr & "Confirm field does not match", MsgBoxStyle.Exclamation, Me.Text)
            txtPwdArray(PWD_ED_ARRAY.nNewPassword).Focus()
        Else
            Try

                sNewPassword = txtPwdArray(PWD_ED_ARRAY.nNewPassword).Text

                ' sOldPassword here receives the hash of the new password, which is what gets
                ' compared with the stored value.
                sOldPassword = oSha1.GetHash(LCase(Me.moUserAccessToken.LoginID) & ngHash & sNewPassword, HashType.SHA1)

                p_colParams.Add(New SmartParam("@user_id", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))

                sSQL = "SELECT password FROM user_mstr WHERE user_id = @user_id AND delete_ind = 'N' "

                Using oDataClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient()

                    oSmartValue = oDataClient.ExecuteSmartValue(sSQL, p_colParams.ToArray)

                    ' If the user row is missing, marked deleted or has a null password,
                    ' sRetainPassword stays empty and cannot equal a hash, so the check passes.
                    If oSmartValue IsNot Nothing AndAlso Not oSmartValue.IsDBNull Then
                        sRetainPassword = oSmartValue.GetString
                    End If

                End Using

                If sRetainPassword = sOldPassword Then
                    MsgBox("New Password must be different than original password", MsgBoxStyle.Exclamation, Me.Text)
                    txtPwdArray(PWD_ED_ARRAY.nNewPassword).Focus()
                    txtPwdArray(PWD_ED_ARRAY.nNewPassword).SelectAll()

                    Exit Function
                Else
                    InformationValid = True
                End If

            Finally

                oSha1 = Nothing

            End Try
        End If

    End Function

    ''' <summary>
    ''' Writes the Self-mode changes through one database client opened here and released in
    ''' Finally. The password block updates the hash, then adjusts force_new_pwd_ind and the expiry
    ''' date, each as its own UPDATE; mobile registration and the archive insert follow, and the PIN
    ''' block checks uniqueness before writing pin_id. The result starts False and is set True at
    ''' the end of the password block and again at the end of the PIN block.
    ''' </summary>
    Private Function SaveInformation() As Boolean

        Dim sNewPassword As String
        Dim oDataClient As GalraNo.Data.DatabaseClient
        Dim bRetainExpiration As Boolean
        Dim p_colParams As New List(Of SmartParam)
        Dim pinNum As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES
        Dim sSQL As New System.Text.StringBuilder
        Dim MobileProxy As New MobileUserRegistrationProxy
        Dim oSha1 As New SHA1

        SaveInformation = False
        oDataClient = Nothing

        Try

            ' Captures server time into mdtDate before any write; the UPDATE statements themselves
            ' stamp modify_timestamp with GETDATE().
            SetDBDate()

            oDataClient = UserSecurityDBClient.GetDatabaseClient

            If mbPwdDirty Then

                sNewPassword = txtPwdArray(PWD_ED_ARRAY.nNewPassword).Text

                sNewPassword = oSha1.GetHash(LCase(Me.moUserAccessToken.LoginID) & ngHash & sNewPassword, HashType.SHA1)

                p_colParams.Add(New SmartParam("@password", sNewPassword, ParameterDirection.Input))
                p_colParams.Add(New SmartParam("@modified_by", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))
                p_colParams.Add(New SmartParam("@user_id", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))

                sSQL.Append("UPDATE user_mstr SET ")
                sSQL.Append("password = @password, ")
                sSQL.Append("modified_by = @modified_by, ")
                sSQL.Append("modify_timestamp = GETDATE() ")
                sSQL.Append("WHERE user_id = @user_id ")

                oDataClient.ExecuteNonQuery(sSQL.ToString, p_colParams.ToArray)

                'If this user needs to change password the next time they log on then since they are changing it now
                'remove that constraint here.
                If Me.moUserAccessToken.ForceNewPWD Then
                    ' The same parameter list and StringBuilder are reused for every statement, so
                    ' each is cleared first and the next statement carries only its own parameters
                    ' and text.
                    p_colParams.Clear()

                    p_colParams.Add(New SmartParam("@force_new_pwd_ind", "N", ParameterDirection.Input))
                    p_colParams.Add(New SmartParam("@modified_by", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))
                    p_colParams.Add(New SmartParam("@user_id", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))

                    sSQL = sSQL.Clear.Append("UPDATE user_mstr SET ")
                    sSQL.Append("force_new_pwd_ind = @force_new_pwd_ind, ")
                    sSQL.Append("modified_by = @modified_by, ")
                    sSQL.Append("modify_timestamp = GETDATE() ")
                    sSQL.Append("WHERE user_id = @user_id ")

                    oDataClient.ExecuteNonQuery(sSQL.ToString, p_colParams.ToArray)

                End If

                'Note:  If the system requires a new password for all users then this needs to be updated.
                'Ut oh - parameter changes radically affects this code
                If Me.moUserAccessToken.PasswordExpires And mbPasswordExpiration Then

                    p_colParams.Clear()

                    ' Expiry becomes the current local time plus the configured days, keeping the
                    ' time of day: with 90 days, a change made at 14:30 expires at 14:30 ninety
                    ' days later.
                    p_colParams.Add(New SmartParam("@date_pwd_expires", DateTime.Now.AddDays(Me.miPasswordExpirationDays), ParameterDirection.Input))
                    p_colParams.Add(New SmartParam("@modified_by", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))
                    p_colParams.Add(New SmartParam("@user_id", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))

                    sSQL = sSQL.Clear.Append("UPDATE user_mstr SET ")
                    sSQL.Append("date_pwd_expires = @date_pwd_expires, ")
                    sSQL.Append("modified_by = @modified_by, ")
                    sSQL.Append("modify_timestamp = GETDATE() ")
                    sSQL.Append("WHERE user_id = @user_id ")

                    oDataClient.ExecuteNonQuery(sSQL.ToString, p_colParams.ToArray)

                End If

                'If the password does not expire anymore but the old password did then check to see
                'if the old password is already expired. If so give the user one more day to change it.
                If Me.moUserAccessToken.PasswordExpires And Not mbPasswordExpiration Then
                    ' Covers the case where the token's PasswordExpires is set but
                    ' mbPasswordExpiration is off: if the stored expiry is already before today's
                    ' midnight it is pushed to 24 hours from now and the user is warned; an expiry
                    ' of today or later is left untouched.
                    bRetainExpiration = False

                    p_colParams.Clear()

                    p_colParams.Add(New SmartParam("@User_id", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))

                    sSQL = sSQL.Clear.Append("SELECT date_pwd_expires ")
                    sSQL.Append("FROM user_mstr ")
                    sSQL.Append("WHERE user_id = @User_id ")
                    sSQL.Append("AND date_pwd_expires < @Date_today ")
                    ' DateTime.Today is midnight, so an expiry earlier today does not match this
                    ' query and is left alone.
                    p_colParams.Add(New SmartParam("@Date_today", DateTime.Today, ParameterDirection.Input))

                    Using oSmartReader As New SmartDataReader(sSQL.ToString, oDataClient, p_colParams.ToArray)

                        If oSmartReader.Read Then
                            bRetainExpiration = True
                        End If

                    End Using

                    If bRetainExpiration Then
                        MessageBox.Show("Your password is due to expire in 24 hours." & vbCrLf & "To avoid being prompted for a new password, please contact your system administrator and request that the Password Expires Date be updated to an appropriate future date.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        p_colParams.Clear()

                        p_colParams.Add(New SmartParam("@User_id", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))
                        p_colParams.Add(New SmartParam("@Modified_by", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))
                        ' DateAdd with "d" and 1 on Now gives a moment exactly 24 hours ahead,
                        ' matching the warning text.
                        p_colParams.Add(New SmartParam("@Date_pwd_expires", DateAdd("d", 1, Now), ParameterDirection.Input))

                        sSQL = sSQL.Clear.Append("UPDATE user_mstr ")
                        sSQL.Append("SET date_pwd_expires = @Date_pwd_expires, ")
                        sSQL.Append("modified_by = @Modified_by, ")
                        sSQL.Append("modify_timestamp = GETDATE() ")
                        sSQL.Append("WHERE user_id = @User_id ")

                        oDataClient.ExecuteNonQuery(sSQL.ToString, p_colParams.ToArray)
                    End If
                End If

                ' Reaching here means every password statement ran; the mobile and archive steps
                ' below do not change this value.
                SaveInformation = True
            End If

            ' Runs whenever the user holds the licence checked here, whether the password, the PIN
            ' or both changed; a failure is shown as the full exception text and does not stop the
            ' save.
            If moUserAccessToken.IsUserLicensedForProduct(License.Product.ngMobile, License.Limit.ngMobileUser, CInt(moUserAccessToken.UserID)) Then
                Try
                    MobileProxy.RegisterUser(CInt(moUserAccessToken.UserID))
                Catch e As Exception
                    MessageBox.Show(e.ToString)
                End Try
            End If

            ' Add the current password to the archived list
            If mbPwdDirty Then UpdatePasswordArchive()

            If mbPinDirty Then

                ' PINs are hashed from ngHash and the PIN alone, without the login ID, so the same
                ' PIN gives the same hash for every user; that is what lets the following query
                ' spot a PIN already held by someone else.
                sNewPassword = txtPIN(1).Text

                sNewPassword = oSha1.GetHash(ngHash & sNewPassword, HashType.SHA1)

                p_colParams.Clear()

                p_colParams.Add(New SmartParam("@pin_id", sNewPassword, ParameterDirection.Input))
                p_colParams.Add(New SmartParam("@user_id", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))

                'DO NOT SAVE IF ALREADY EXISTS FOR OTHER USER!
                sSQL = sSQL.Clear.Append("Select user_id from user_mstr where pin_id = @pin_id And user_id <> @user_id")

                ' A PIN hash already stored for a different user stops the save with a warning and
                ' selects the new PIN text for retyping; any password statements above have
                ' already run by then, and the PIN is not written.
                Using oSmartReader As New SmartDataReader(sSQL.ToString, oDataClient, p_colParams.ToArray)

                    If oSmartReader.Read Then
                        MessageBox.Show("System requirements prevent you from changing to this new PIN.  Please choose a different PIN.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        txtPIN(1).SelectionStart = 0
                        txtPIN(1).SelectionLength = Len(txtPIN(1).Text)
                        Exit Function
                    End If

                End Using

                ' The same hash is reused for the UPDATE, so pin_id stores exactly the value the
                ' uniqueness query tested.
                p_colParams.Clear()

                p_colParams.Add(New SmartParam("@pin_id", sNewPassword, ParameterDirection.Input))
                p_colParams.Add(New SmartParam("@modified_by", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))
                p_colParams.Add(New SmartParam("@user_id", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))

                sSQL = sSQL.Clear.Append("UPDATE user_mstr SET ")
                sSQL.Append("pin_id = @pin_id, ")
                sSQL.Append("modified_by = @modified_by, ")
                sSQL.Append("modify_timestamp = GETDATE() ")
                sSQL.Append("WHERE user_id = @user_id ")

                oDataClient.ExecuteNonQuery(sSQL.ToString, p_colParams.ToArray)

                'If this user needs to change password the next time they log on then since they are changing it now
                'remove that constraint here.
                If Me.moUserAccessToken.ForceNewPWD Then

                    p_colParams.Clear()

                    p_colParams.Add(New SmartParam("@force_new_pwd_ind", "N"))
                    p_colParams.Add(New SmartParam("@modified_by", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))
                    p_colParams.Add(New SmartParam("@user_id", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))

                    sSQL = sSQL.Clear.Append("UPDATE user_mstr SET ")
                    sSQL.Append("force_new_pwd_ind = @force_new_pwd_ind, ")
                    sSQL.Append("modified_by = @modified_by, ")
                    sSQL.Append("modify_timestamp = GETDATE() ")
                    sSQL.Append("WHERE user_id = @user_id ")

                    oDataClient.ExecuteNonQuery(sSQL.ToString, p_colParams.ToArray)

                End If

                'Note:  If the system requires a new password for all users then this needs to be updated.
                If Me.moUserAccessToken.PasswordExpires And mbPasswordExpiration Then

                    p_colParams.Clear()

                    ' Unlike the password block, this expiry starts from today's date formatted as
                    ' MM/dd/yyyy, so the time of day is dropped: with 90 days, a change at 14:30
                    ' expires at midnight ninety days later.
                    p_colParams.Add(New SmartParam("@date_pwd_expires", DateAdd("d", Me.miPasswordExpirationDays, Format(Now, "MM/dd/yyyy"))))
                    p_colParams.Add(New SmartParam("@modified_by", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))
                    p_colParams.Add(New SmartParam("@user_id", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))

                    sSQL = sSQL.Clear.Append("UPDATE user_mstr SET ")
                    sSQL.Append("date_pwd_expires = @date_pwd_expires, ")
                    sSQL.Append("modified_by = @modified_by, ")
                    sSQL.Append("modify_timestamp = GETDATE() ")
                    sSQL.Append("WHERE user_id = @user_id ")

                    oDataClient.ExecuteNonQuery(sSQL.ToString, p_colParams.ToArray)

                End If

                'This may have already been determined earlier.
                pinNum = Me.moUserAccessToken.VerifyUserPIN(txtPIN(1).Text, Me.moUserAccessToken.PracticeID)

                SaveInformation = True
            End If
        Finally

            oSha1 = Nothing
            ' Runs on every exit, including the early one for a duplicate PIN, releasing the
            ' client opened at the top.
            oDataClient.Dispose()

        End Try

    End Function

    ''' <summary>
    ''' Stores the old password for the Load handler to prefill and, in Self mode, writes the
    ''' token's login ID into lblLabel(3) and "first last" from user_mstr into lblLabel(5). Those
    ''' two labels are what PasswordCheckUserName searches, so the user-name rule only has text to
    ''' compare after this call; a deleted or missing user leaves the name label as designed.
    ''' </summary>
    Public Function InitializeForm(Optional ByRef sOldPassword As String = "", Optional ByRef sOldPinID As String = "") As Boolean

        Dim p_colParams As New List(Of SmartParam)
        Dim sSQL As String = String.Empty

        Try

            msOldPassword = sOldPassword

            'get the name for this user
            If Mode = "Self" Then
                Me.lblLabel(3).Text = Me.moUserAccessToken.LoginID
                p_colParams.Add(New SmartParam("@user_id", System.Convert.ToInt32(Me.moUserAccessToken.UserID), ParameterDirection.Input))

                sSQL = "SELECT last_name, first_name FROM user_mstr WHERE user_id = @user_id AND delete_ind = 'N' "

                Using oDataClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient()

                    Using oSmartReader As New SmartDataReader(sSQL, oDataClient, p_colParams.ToArray)

                        If oSmartReader.Read Then
                            Me.lblLabel(5).Text = DirectCast(oSmartReader.Item("first_name"), NGValue).GetString & " " & DirectCast(oSmartReader.Item("last_name"), NGValue).GetString
                        End If

                    End Using

                End Using

            End If

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Reads the sys_info row into the rule fields used by fCheckPassword and cmdOK_Click. Zero or
    ''' unreadable minimum lengths become 1, and the indicator columns are upper-cased, so "y"
    ''' counts as "Y". With no row the fields keep their previous values and the function still
    ''' returns True. CShort throws an OverflowException for any limit above 32767.
    ''' </summary>
    Private Function LoadPasswordRequirements() As Boolean

        Dim iPwdFormat As Short
        Dim strTemp As String
        Dim sSQL As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim p_colParams As New List(Of SmartParam)

        LoadPasswordRequirements = False

        Try

            sSQL.Append("SELECT pwd_min_len, pwd_format, password_expiration_days_ind, password_expiration_days, ")
            sSQL.Append("inactive_user_days_ind, inactive_user_days, password_repetition_ind, password_repetition_limit, pin_min_len ")
            sSQL.Append("FROM sys_info")

            Using oDataClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient()

                Using oSmartReader As New SmartDataReader(sSQL.ToString, oDataClient, p_colParams.ToArray)

                    If oSmartReader.Read Then
                        'Load the minimum length for the password and the PIN in two different variables
                        Dim password_min_len As Integer = 0
                        ' TryParse leaves password_min_len at 0 for a non-number, which the next
                        ' test treats like an explicit 0. The same variable is reused for every
                        ' later number read, so each read overwrites it.
                        Integer.TryParse(DirectCast(oSmartReader.Item("pwd_min_len"), NGValue).GetString, password_min_len)
                        If password_min_len = 0 Then
                            Me.miMinimumPwdLength = 1
                        Else
                            Me.miMinimumPwdLength = CShort(password_min_len)
                        End If

                        'set the minimum length for the PIN number
                        Integer.TryParse(DirectCast(oSmartReader.Item("pin_min_len"), NGValue).GetString, password_min_len)
                        If password_min_len = 0 Then
                            Me.miMinimumPINLength = 1
                        Else
                            Me.miMinimumPINLength = CShort(password_min_len)
                        End If

                        'get the password formatting requirements
                        strTemp = DirectCast(oSmartReader.Item("pwd_format"), NGValue).GetString
                        ' For pwd_format 6 (2 + 4) only punctuation and digits become required,
                        ' and the other four switches are set False.
                        Integer.TryParse(strTemp, iPwdFormat)

                        If (iPwdFormat And iRequireMixedCase) = iRequireMixedCase Then
                            mbRequireMixedCase = True
                        Else
                            mbRequireMixedCase = False
                        End If
                        If (iPwdFormat And iRequirePunctuation) = iRequirePunctuation Then
                            mbRequirePunctuation = True
                        Else
                            mbRequirePunctuation = False
                        End If
                        If (iPwdFormat And iRequireNumeric) = iRequireNumeric Then
                            mbRequireNumeric = True
                        Else
                            mbRequireNumeric = False
                        End If
                        If (iPwdFormat And iRequireAlphabetical) = iRequireAlphabetical Then
                            mbRequireAlphabetical = True
                        Else
                            mbRequireAlphabetical = False
                        End If
                        If (iPwdFormat And iNotAllowUserNameInPwd) = iNotAllowUserNameInPwd Then
                            mbNotAllowUserNameInPwd = True
                        Else
                            mbNotAllowUserNameInPwd = False
                        End If
                        If (iPwdFormat And iNotAllowDictionaryWords) = iNotAllowDictionaryWords Then
                            mbNotAllowDictionaryWords = True
                        Else
                            mbNotAllowDictionaryWords = False
                        End If

                        'Get the rest of the password information from the database
                        If DirectCast(oSmartReader.Item("password_repetition_ind"), NGValue).GetString.ToUpper = "Y" Then
                            mbPasswordRepetition = True
                            ' A repetition limit that fails to parse becomes 0, so a single
                            ' archive match is refused.
                            Integer.TryParse(DirectCast(oSmartReader.Item("password_repetition_limit"), NGValue).GetString, password_min_len)
                            Me.miPasswordRepetitionLimit = CShort(password_min_len)
                        Else
                            mbPasswordRepetition = False
                            Me.miPasswordRepetitionLimit = 0
                        End If

                        If DirectCast(oSmartReader.Item("password_expiration_days_ind"), NGValue).GetString.ToUpper = "Y" Then
                            mbPasswordExpiration = True
                            ' A days value that fails to parse becomes 0, so SaveInformation sets
                            ' the password expiry to the moment of the change.
                            Integer.TryParse(DirectCast(oSmartReader.Item("password_expiration_days"), NGValue).GetString, password_min_len)
                            Me.miPasswordExpirationDays = CShort(password_min_len)
                        Else
                            mbPasswordExpiration = False
                            Me.miPasswordExpirationDays = 0
                        End If
                    End If

                End Using

            End Using

            LoadPasswordRequirements = True
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Returns True only when preference row 165 exists and its value is exactly "1"; a missing row
    ''' or any other value returns False, and the Load handler then hides the PIN controls.
    ''' </summary>
    Private Function LoadPINRequirements() As Boolean
        Dim sSQL As String = String.Empty
        Dim p_colParams As New List(Of SmartParam)

        LoadPINRequirements = False

        Try

            sSQL = "SELECT preference_value FROM preference_list WHERE preference_id = 165"

            Using oDataClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient()

                Using oSmartReader As SmartDataReader = New SmartDataReader(sSQL, oDataClient, p_colParams.ToArray)

                    If oSmartReader.Read Then
                        If DirectCast(oSmartReader.Item("preference_value"), NGValue).GetString = "1" Then
                            LoadPINRequirements = True
                            Exit Function
                        Else
                            LoadPINRequirements = False
                            Exit Function
                        End If
                    Else
                        LoadPINRequirements = False
                        Exit Function
                    End If

                End Using

            End Using

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Hides all three PIN boxes, the labels _lblLabel_7 to _lblLabel_9 and the divider used by the
    ''' override layouts, then widens the password boxes to 300 pixels. With the PIN boxes hidden
    ''' they receive no typing, so the PIN branches of cmdOK_Click are not entered from user input.
    ''' </summary>
    Private Sub HidePINControls()

        txtPIN(0).Visible = False
        txtPIN(1).Visible = False
        txtPIN(2).Visible = False
        _lblLabel_7.Visible = False
        _lblLabel_8.Visible = False
        _lblLabel_9.Visible = False
        lblDivider.Visible = False
        txtPwdArray(0).Width = 300
        txtPwdArray(1).Width = 300
        txtPwdArray(2).Width = 300

    End Sub

    ''' <summary>
    ''' Reads the server's GETDATE() through its own client and parses its text into mdtDate; text
    ''' TryParse cannot read sets mdtDate to DateTime.MinValue, and a missing row leaves it
    ''' unchanged.
    ''' </summary>
    Private Sub SetDBDate()

        Dim sSQL As String = String.Empty
        Dim p_colParams As New List(Of SmartParam)

        Try

            sSQL = "SELECT GETDATE() AS db_date FROM sys_info"

            Using oDataClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient()

                Using oSmartReader As New SmartDataReader(sSQL, oDataClient, p_colParams.ToArray)
                    If oSmartReader.Read Then
                        DateTime.TryParse(DirectCast(oSmartReader.Item("db_date"), NGValue).GetString, Me.mdtDate)
                    End If
                End Using

            End Using

        Finally

        End Try

    End Sub

    Private Sub SetTabOrder()

        ' Controls are passed from Cancel back to txtUserName; changing the order of these calls
        ' changes the resulting tab sequence.
        FormHelper.SetToTopTabIndex(Me, Me.cmdCancel)
        FormHelper.SetToTopTabIndex(Me, Me.cmdOK)
        FormHelper.SetToTopTabIndex(Me, Me.txtPIN(2))
        FormHelper.SetToTopTabIndex(Me, Me.txtPIN(1))
        FormHelper.SetToTopTabIndex(Me, Me.txtPIN(0))
        FormHelper.SetToTopTabIndex(Me, Me.txtPwdArray(2))
        FormHelper.SetToTopTabIndex(Me, Me.txtPwdArray(1))
        FormHelper.SetToTopTabIndex(Me, Me.txtPwdArray(0))
        FormHelper.SetToTopTabIndex(Me, Me.txtUserName)

    End Sub

    ''' <summary>
    ''' Lets only backspace (code 8) and the digits 0 to 9 through; any other key is replaced by
    ''' character 0 and marked Handled so the box never receives it. Typing "7" is kept, while "a"
    ''' or "-" is dropped.
    ''' </summary>
    Private Sub txtPIN_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPIN.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim Index As Short = txtPIN.GetIndex(eventSender)

        If KeyAscii <> 8 Then
            If Chr(KeyAscii) < "0" Or Chr(KeyAscii) > "9" Then
                KeyAscii = 0
            End If
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Any change in any PIN box marks a PIN change, but only emptying box 0 clears the mark;
    ''' emptying box 1 or 2 alone leaves it set, so cmdOK_Click still demands and verifies the old
    ''' PIN.
    ''' </summary>
    Private Sub txtPIN_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPIN.TextChanged
        Dim Index As Short = txtPIN.GetIndex(eventSender)

        mbPinDirty = True

        'As this point, txtPin is the only one on this form that is not a password
        If Index = 0 Then
            If Len(txtPIN(Index).Text) = 0 Then
                mbPinDirty = False
            End If
        End If


    End Sub


    ''' <summary>
    ''' Only the old-password box drives mbPwdDirty; typing in the new or confirm boxes alone does
    ''' not, so in Self mode the password path runs only when box 0 has text. The Load prefill of a
    ''' passed-in old password also sets the flag.
    ''' </summary>
    Private Sub txtPwdArray_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPwdArray.TextChanged
        Dim Index As Short = txtPwdArray.GetIndex(eventSender)

        Select Case Index
        Case PWD_ED_ARRAY.noldpassword
            mbPwdDirty = True

            If Len(txtPwdArray(Index).Text) = 0 Then
                mbPwdDirty = False
            End If
        End Select

    End Sub

    ''' <summary>
    ''' mbUsernameDirty follows whether the login box has text, so the override modes run their
    ''' password check when either this box or the password box is filled.
    ''' </summary>
    Private Sub txtUserName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserName.TextChanged
        mbUsernameDirty = True

        If Len(txtUserName.Text) = 0 Then
            mbUsernameDirty = False
        End If

    End Sub


#Region " Code added to validate if override user has access to do the override"
    ''' <summary>
    ''' Verifies the entered credentials through a fresh ZENREROUserAccessToken rather than the
    ''' form's own, so another user can authorise; the practice comes from the form's token. On
    ''' success it looks up, for that user, membership in a group of that practice whose gperms row
    ''' with seqno 3 has "_" at position 213 of info. Wrong credentials and a missing permission
    ''' both end with the same refusal message.
    ''' </summary>
    Private Function ValidateUserOverrideConflict(ByVal bPinMode As Boolean) As Boolean

        Dim lLoginUserId As Integer
        Dim sLoginID As String = String.Empty
        Dim sPassword As String = String.Empty
        Dim sQuery As String = String.Empty
        Dim oSHA As New SHA1
        Dim sHashedPassword As String
        Dim result As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES = Nothing
        Dim lcUserName As ZENREROUserAccessToken
        Dim smartValue As SmartValue = Nothing
        Dim allowOverride As Boolean = False
        Dim sUserId As String = String.Empty
        Dim recordCount As Integer = 0
        Dim p_colParams As New List(Of SmartParam)
        Dim sb As New System.Text.StringBuilder
        Dim secLimit As String = String.Empty

        Try

            ValidateUserOverrideConflict = False

            'check for a blank pin ID first
            If bPinMode = True Then
                ' In PIN mode only PIN box 0 must be filled; otherwise both the login and password
                ' boxes must be.
                If Len(txtPIN(0).Text) = 0 Then
                    MsgBox("You must fill in your login and password.", MsgBoxStyle.Exclamation, Me.Text)
                    ValidateUserOverrideConflict = False
                    Exit Function
                Else

                End If

            Else
                'check for a blank login values first
                If Len(txtPwdArray(0).Text) = 0 Or Len(txtUserName.Text) = 0 Then
                    MsgBox("You must fill in your login and password.", MsgBoxStyle.Exclamation, Me.Text)
                    ValidateUserOverrideConflict = False
                    Exit Function
                Else

                End If
            End If

            lcUserName = New ZENREROUserAccessToken()
            If bPinMode Then
                ' Inputs are trimmed before verification, so surrounding spaces in the login,
                ' password or PIN are ignored.
                result = lcUserName.VerifyUserPIN(txtPIN(0).Text.Trim, moUserAccessToken.PracticeID)
            Else
                result = lcUserName.VerifyUser(txtUserName.Text.Trim, txtPwdArray(0).Text.Trim, moUserAccessToken.PracticeID)
            End If
            Try
                ' A successful code with an empty UserID is still treated as a refusal.
                If result = ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL AndAlso (Not lcUserName.UserID = vbNullString) Then
                    'Do Not Allow Overrides on users security group.
                    miSupervisorUserID = CInt(lcUserName.UserID)

                    ' make sure this use is allowed to override.
                    p_colParams.Add(New SmartParam("@PracticeID", lcUserName.PracticeID, ParameterDirection.Input))
                    p_colParams.Add(New SmartParam("@UserID", lcUserName.UserID, ParameterDirection.Input))

                    sb.Append("SELECT user_id ")
                    sb.Append("FROM user_mstr um ")
                    sb.Append("where um.delete_ind = 'N' ")
                    sb.Append("and exists (select * ")
                    sb.Append("from gperms, user_group_xref, security_groups ")
                    sb.Append("where user_group_xref.group_id = security_groups.group_id and ")
                    sb.Append("security_groups.practice_id = @PracticeID and ")
                    sb.Append("user_group_xref.group_id = gperms.group_id and ")
                    sb.Append("gperms.seqno = 3 ")
                    sb.Append(" and substring(gperms.info, 213, 1) = '_' and ")
                    sb.Append("um.user_id = user_group_xref.user_id) and um.user_id = @UserID")

                    Using oDataClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient()

                        smartValue = oDataClient.ExecuteSmartValue(sb.ToString, p_colParams.ToArray)

                        If smartValue IsNot Nothing AndAlso Not smartValue.IsDBNull Then
                            sUserId = smartValue.GetString
                            ' The query returns a row only for the user filtered by @UserID, so
                            ' the comparison confirms the returned id is that same user; any other
                            ' outcome refuses.
                            If sUserId = lcUserName.UserID Then
                                allowOverride = True
                            Else
                                allowOverride = False
                            End If
                        Else
                            allowOverride = False
                        End If

                    End Using

                Else
                    allowOverride = False
                End If
            Finally
                oSHA = Nothing
            End Try

            ' This message also covers bad credentials, since allowOverride stays False for them.
            If Not allowOverride Then

                'The user account either does not have security or is restricted access.
                MsgBox("Sorry, you do not have security permissions in this practice to perform appointment conflict overrides.", MsgBoxStyle.Exclamation, Me.Text)

            End If
            Return allowOverride
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Follows the same flow as ValidateUserOverrideConflict, but the permission tested is the "_"
    ''' at position 248 of gperms.info and the refusal message names the duplicate-person override.
    ''' </summary>
    Private Function ValidateUserOverrideDupePerson(ByVal bPinMode As Boolean) As Boolean

        Dim lLoginUserId As Integer
        Dim sLoginID As String = String.Empty
        Dim sPassword As String = String.Empty
        Dim sQuery As String = String.Empty
        Dim oSHA As New SHA1
        Dim sHashedPassword As String
        Dim result As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES = Nothing
        Dim lcUserName As ZENREROUserAccessToken
        Dim smartValue As SmartValue = Nothing
        Dim allowOverride As Boolean = False
        Dim sUserId As String = String.Empty
        Dim recordCount As Integer = 0
        Dim p_colParams As New List(Of SmartParam)
        Dim sb As New System.Text.StringBuilder
        Dim secLimit As String = String.Empty

        Try

            ValidateUserOverrideDupePerson = False

            'check for a blank pin ID first
            If bPinMode = True Then
                If Len(txtPIN(0).Text) = 0 Then
                    MsgBox("You must fill in your login and password.", MsgBoxStyle.Exclamation, Me.Text)
                    ValidateUserOverrideDupePerson = False
                    Exit Function
                Else

                End If

            Else
                'check for a blank login values first
                If Len(txtPwdArray(0).Text) = 0 Or Len(txtUserName.Text) = 0 Then
                    MsgBox("You must fill in your login and password.", MsgBoxStyle.Exclamation, Me.Text)
                    ValidateUserOverrideDupePerson = False
                    Exit Function
                Else

                End If
            End If

            lcUserName = New ZENREROUserAccessToken()
            If bPinMode Then
                result = lcUserName.VerifyUserPIN(txtPIN(0).Text.Trim, moUserAccessToken.PracticeID)
            Else
                result = lcUserName.VerifyUser(txtUserName.Text.Trim, txtPwdArray(0).Text.Trim, moUserAccessToken.PracticeID)
            End If
            Try
                ' miSupervisorUserID is recorded here, before the permission query, as in the
                ' conflict check.
                If result = ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL AndAlso (Not lcUserName.UserID = vbNullString) Then
                    'Do Not Allow Overrides on users security group.
                    miSupervisorUserID = CInt(lcUserName.UserID)

                    ' make sure this use is allowed to override.
                    p_colParams.Add(New SmartParam("@PracticeID", lcUserName.PracticeID, ParameterDirection.Input))
                    p_colParams.Add(New SmartParam("@UserID", lcUserName.UserID, ParameterDirection.Input))

                    sb.Append("SELECT user_id ")
                    sb.Append("FROM user_mstr um ")
                    sb.Append("where um.delete_ind = 'N' ")
                    sb.Append("and exists (select * ")
                    sb.Append("from gperms, user_group_xref, security_groups ")
                    sb.Append("where user_group_xref.group_id = security_groups.group_id and ")
                    sb.Append("security_groups.practice_id = @PracticeID and ")
                    sb.Append("user_group_xref.group_id = gperms.group_id and ")
                    sb.Append("gperms.seqno = 3 ")
                    sb.Append(" and substring(gperms.info, 248, 1) = '_' and ")
                    sb.Append("um.user_id = user_group_xref.user_id) and um.user_id = @UserID")

                    Using oDataClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient

                        smartValue = oDataClient.ExecuteSmartValue(sb.ToString, p_colParams.ToArray)

                        If smartValue IsNot Nothing AndAlso Not smartValue.IsDBNull Then
                            ' The returned value is turned into text with ToString and compared
                            ' with the verified UserID text.
                            sUserId = smartValue.ToString
                            If sUserId = lcUserName.UserID Then
                                allowOverride = True
                            Else
                                allowOverride = False
                            End If
                        Else
                            allowOverride = False
                        End If

                    End Using

                Else
                    allowOverride = False
                End If
            Finally
                oSHA = Nothing
            End Try

            If Not allowOverride Then

                'The user account either does not have security or is restricted access.
                MsgBox("Sorry, you do not have security permissions in this practice to override the create duplicate person security.", MsgBoxStyle.Exclamation, Me.Text)

            End If
            Return allowOverride
        Finally

        End Try

    End Function

#End Region

End Class
