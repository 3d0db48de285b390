' Checks logon credentials on the secure logon form and runs the steps that follow a successful
' check. A logon request can come from the button, the keypad OK image or Enter in a text field,
' and each one ends up in imgOKReg_Click. That handler disables the controls and calls
' VerifyLoginParams, which resolves the user by directory, login ID and password, or PIN. It then
' applies the biometric, deactivation and inactivity checks before it sets mbValidUser and closes
' the form. VerifyLoginParams sets the audit log context and counts failures in miLoginAttempts
' against giInvalidLoginAttempts. The token in moUserAccessToken, which AssignSecObj sets, is read
' without a null check, so it must be present before any logon.
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.UserAuthentication
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Utilities
Imports GalraNo.Audit.Client
Imports GalraNo.Data
Imports System.DirectoryServices

Partial Friend Class frmLogonSecure
	Inherits System.Windows.Forms.Form

    'Indicates the current user's validity status

    'Indicates the program's .ini filename

    'Tracks the number of invalid login attempts

    'Bio


    ''' <summary>
    ''' Verifies the user's logon parameters
    ''' </summary>
    ''' <returns>Boolean</returns>
    Private Function VerifyLoginParams() As Boolean

        ' Stays at its default value in the branch that has neither a PIN nor a full username and
        ' password, and it is compared to VALIDATION_SUCCESSFUL near the end to decide success and
        ' the .ini writes.
        Dim lReturnValue As ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES
        Dim oObject As ZENREROPractice
        Dim sObject As ZENREROEnterprise

        Dim sPIN As String = String.Empty
        Dim sUserName As String = String.Empty
        Dim sPassword As String = String.Empty
        Dim sDomain As String = String.Empty
        ' These defaults are kept whenever the enterprise and practice lookups below find no
        ' matching name.
        Dim sPractId As String = "0001"
        Dim sEnterpriseId As String = "00001"
        Dim sEnterprise As String = String.Empty
        Dim sPractice As String = String.Empty
        Dim sUserId As String = String.Empty
        Dim sSql As String = String.Empty
        Dim sFullName As String
        Dim bValid As Boolean = False
        ' Username is trimmed and lowercased, but PIN and password are only trimmed, so password
        ' case is passed through to verification unchanged.
        sPIN = txtPIN.Text.Trim
        sUserName = txtUserName.Text.Trim.ToLower()
        sPassword = txtPassword.Text.Trim


        WriteToLoginLogFile("Entering frmLogonSecure.VerifyLoginParams")
        ' Every Exit Function in this method returns False, because the function's own return
        ' value is never assigned and only bValid is returned at the end. A username with no
        ' password and no PIN gets past this check and is later counted as an invalid attempt.
        If sUserName.Length = 0 AndAlso sPassword.Length = 0 AndAlso sPIN.Length = 0 Then
            MessageBox.Show("Please enter a username/password.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            bValid = False
            Exit Function
        Else
            'LDAP or WinNT mode
            If mbAuthMode = modUtilityModule.AuthenticationMode.ActiveDirectory Then
                ' SelectedItem is Nothing when no domain is chosen, which ends the attempt here
                ' without counting toward the lockout.
                If String.IsNullOrEmpty(cboDomain.SelectedItem) Then
                    MessageBox.Show("Please select a domain.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    bValid = False
                    Exit Function
                Else
                    sDomain = cboDomain.SelectedItem.ToString().Trim()
                    ' An empty result means the directory did not resolve the user. The method
                    ' leaves here without a message or a counted attempt.
                    sUserId = GetLDAPUser(sDomain, sUserName, sPassword, False)

                    If String.IsNullOrEmpty(sUserId) Then
                        bValid = False
                        Exit Function
                    End If
                End If
            ElseIf Me.mbAuthMode = modUtilityModule.AuthenticationMode.WindowsIntegrated Then
                ' Integrated mode takes the domain from the local machine's network configuration
                ' instead of asking the user for one.
                sDomain = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().DomainName
                sUserId = GetLDAPUser(sDomain, sUserName, sPassword, False)
                If String.IsNullOrEmpty(sUserId) Then
                    bValid = False
                    Exit Function
                End If
            End If

            'Set security values such as DBUser and DBPwd
            If Me.mbBypassEntPract Then
                ' With the enterprise and practice selection bypassed, only client-database mode
                ' looks the user up here, since the directory modes already set sUserId above. A
                ' username and password pair takes priority over a PIN when both are filled in.
                If Me.mbAuthMode = modUtilityModule.AuthenticationMode.GalraNoClientDb Then
                    If sUserName.Length > 0 AndAlso sPassword.Length > 0 Then
                        sUserId = GetUser(sUserName, "GET_USER_FROM_LOGINID", sPassword)
                    ElseIf sPIN.Length > 0 Then
                        sUserId = GetUser(sPIN, "GET_USER_FROM_PIN", Nothing)
                    Else
                        bValid = False
                        Exit Function
                    End If
                End If

                ' A String compared with Nothing in VB is True for an empty string as well. This
                ' path warns the user but does not add to miLoginAttempts.
                If sUserId = Nothing Then
                    MessageBox.Show("Invalid login attempt. Please try again.", Me.MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    If sPIN.Length > 0 Then
                        txtPIN.Focus()
                        txtPIN.SelectAll()
                    Else
                        txtUserName.Focus()
                        txtUserName.SelectAll()
                    End If
                    Exit Function
                Else
                    ' CInt needs sUserId to be a numeric string. The token then supplies the
                    ' enterprise and practice IDs for the user.
                    moUserAccessToken.GetPracticeList(Nothing, Nothing, CInt(sUserId))
                    sPractId = moUserAccessToken.GSMPracticeID
                    sEnterpriseId = moUserAccessToken.GSMEnterpriseID
                    If String.IsNullOrEmpty(sEnterpriseId) Or String.IsNullOrEmpty(sPractId) Then

                        ' Issue 23902 - Losing Audit Log Context
                        If Not moUserAccessToken.EntPractCancelled Then
                            MessageBox.Show("Invalid enterprise and/or practice.", Me.MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If

                        bValid = False
                        Exit Function
                    Else
                        FillPracticeInfo(sEnterpriseId)
                    End If
                End If
            Else
                sEnterprise = cboEnterprise.Text.Trim
                sPractice = cboPractice.Text.Trim

                If sEnterprise.Length = 0 Then
                    MessageBox.Show("Please select an enterprise.", Me.MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    bValid = False
                    Exit Function
                ElseIf sPractice.Length = 0 Then
                    MessageBox.Show("Please select a practice.", Me.MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    bValid = False
                    Exit Function
                Else
                    'Find the currently selected practice
                    For Each oObject In mcolPractices.Values
                        If oObject.PracticeName.Equals(sPractice, StringComparison.CurrentCultureIgnoreCase) Then
                            'Found it
                            sPractId = oObject.PracticeID
                            Exit For
                        End If
                    Next
                    oObject = Nothing

                    'Find the currently selected enterprise
                    For Each sObject In mcolEnterprises.Values
                        If sObject.EnterpriseName.Equals(sEnterprise, StringComparison.CurrentCultureIgnoreCase) Then
                            'Found it
                            sEnterpriseId = sObject.EnterpriseID
                            Exit For
                        End If
                    Next

                    sObject = Nothing
                End If
            End If

            ' A direct connection string is preferred. The DSN with the token's DB credentials is
            ' used only when no connection string is set.
            If DBConnectionString <> Nothing Then
                AuditLog.LoadAuditSettings("AuditLogContextDefault", DBConnectionString, False)
            ElseIf moUserAccessToken.DSN <> Nothing Then
                AuditLog.LoadAuditSettings("AuditLogContextDefault", moUserAccessToken.DSN, moUserAccessToken.DBUser, moUserAccessToken.DBPwd, False)
            End If
            ' Sets an audit context with no user yet, so failure events logged below carry the
            ' enterprise and practice. It is replaced by a context that includes the user once
            ' verification succeeds.
            AuditLog.SetContext(moUserAccessToken.ProductDescription, sEnterpriseId, sPractId, vbNullString, vbNullString)

            ' Directory modes verify by the resolved user ID alone, so the PIN and password
            ' branches below are never reached in those modes.
            If (mbAuthMode = modUtilityModule.AuthenticationMode.WindowsIntegrated Or mbAuthMode = modUtilityModule.AuthenticationMode.ActiveDirectory) Then
                lReturnValue = moUserAccessToken.VerifyLDAPUser(sUserId, sPractId)
                If lReturnValue <> ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL Then
                    'Either the user doesn't exist in GalraNo, or the user is inactive
                    bValid = False
                    ' Lockout example: with giInvalidLoginAttempts = 3, the third consecutive
                    ' failure shows the exceeded message and closes the form. A limit of 0
                    ' disables the lockout, and every failure just re-prompts.
                    miLoginAttempts += 1S
                    LogSigEvents(EventIDConstants.mmSystemInvalidLoginUserPassword, sDomain, sUserName, sPractId, sEnterpriseId, miLoginAttempts, moUserAccessToken)

                    If giInvalidLoginAttempts > 0 AndAlso miLoginAttempts >= giInvalidLoginAttempts Then
                        MessageBox.Show("The number of invalid login attempts has been exceeded.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Me.Close()
                        Exit Function
                    Else
                        MessageBox.Show("Invalid login attempt. Please try again.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ' This path does not exit, so control falls through to the .ini section,
                        ' where the failed lReturnValue leaves bValid False.
                        txtUserName.Focus()
                        txtUserName.SelectAll()
                    End If
                Else
                    ' The full name is fetched through the directory lookup and is used for both
                    ' the audit context and the success event.
                    sFullName = modUtilityModule.GetUserLastNameFirstName(sUserName, "GET_USERNAME_FROM_LDAP", sDomain)

                    AuditLog.SetContext(moUserAccessToken.ProductDescription, sEnterpriseId, sPractId, moUserAccessToken.UserID, sFullName)

                    ' A deactivated flag on the token ends the logon even though the credentials
                    ' were accepted.
                    If moUserAccessToken.UserDeactivated Then
                        MsgBox("The user account associated with this directory account has been deactivated due to too many invalid login attempts." & vbNewLine &
                                           "Please contact your Administrator to activate this user account.", MsgBoxStyle.Exclamation)
                        bValid = False
                        Me.Close()
                        Exit Function
                    End If
                    'Check concurrent logon and if true show the error message.
                    If CheckConcurrentLogon(moUserAccessToken.UserID, sPractId, sEnterpriseId) Then
                        bValid = False
                        Me.Close()
                        Exit Function
                    End If
                    ' Resets the counter so that later failures start counting from zero again.
                    miLoginAttempts = 0S
                    LogSigEvents(EventIDConstants.mmSystemLevelValidLogin, sFullName, Nothing, sPractId, sEnterpriseId, miLoginAttempts, moUserAccessToken)
                End If

            ElseIf sPIN.Length > 0 Then
                ' PIN verification is checked before the username and password, so a filled PIN
                ' wins when both are present.
                lReturnValue = moUserAccessToken.VerifyUserPIN(sPIN, sPractId)
                If lReturnValue <> ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL Then
                    bValid = False
                    miLoginAttempts += 1
                    LogSigEvents(EventIDConstants.mmSystemInvalidLoginPIN, Nothing, Nothing, sPractId, sEnterpriseId, miLoginAttempts, moUserAccessToken)

                    If giInvalidLoginAttempts > 0 AndAlso miLoginAttempts >= giInvalidLoginAttempts Then
                        MessageBox.Show("The number of invalid login attempts has been exceeded.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Me.Close()
                        Exit Function
                    Else
                        MessageBox.Show("Invalid login attempt. Please try again.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        txtPIN.Focus()
                        txtPIN.SelectAll()
                    End If
                Else
                    sFullName = modUtilityModule.GetUserLastNameFirstName(sPIN, "GET_USERNAME_FROM_PIN", Nothing)

                    AuditLog.SetContext(moUserAccessToken.ProductDescription, sEnterpriseId, sPractId, moUserAccessToken.UserID, sFullName)

                    If moUserAccessToken.UserDeactivated Then
                        MsgBox("The user account associated with this PIN has been deactivated due to too many invalid login attempts." & vbNewLine &
                                           "Please contact your Administrator to activate this user account.", MsgBoxStyle.Exclamation)
                        bValid = False
                        Me.Close()
                        Exit Function
                    End If
                    'Check concurrent logon and if true show the error message.
                    If CheckConcurrentLogon(moUserAccessToken.UserID, sPractId, sEnterpriseId) Then
                        bValid = False
                        Me.Close()
                        Exit Function
                    End If
                    miLoginAttempts = 0S
                    LogSigEvents(EventIDConstants.mmSystemLevelValidLogin, sFullName, Nothing, sPractId, sEnterpriseId, miLoginAttempts, moUserAccessToken)
                End If
            ElseIf sUserName.Length > 0 AndAlso sPassword.Length > 0 Then
                ' Plain database verification of the login ID and password against the chosen
                ' practice.
                lReturnValue = moUserAccessToken.VerifyUser(sUserName, sPassword, sPractId)
                If lReturnValue <> ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL Then
                    bValid = False
                    miLoginAttempts += 1
                    ' The raw text box value, not the trimmed and lowercased one, is what gets
                    ' recorded in the event.
                    LogSigEvents(EventIDConstants.mmSystemInvalidLoginUserPassword, txtUserName.Text, Nothing, sPractId, sEnterpriseId, miLoginAttempts, moUserAccessToken)

                    If giInvalidLoginAttempts > 0 AndAlso miLoginAttempts >= giInvalidLoginAttempts Then
                        MessageBox.Show("The number of invalid login attempts has been exceeded.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        'Deactivate User
                        If gbInvalidLoginDeactivate And txtUserName.Text <> Nothing Then
                            sUserId = GetUser(txtUserName.Text, "GET_USER_FROM_LOGINID_ONLY", Nothing)
                            If sUserId <> Nothing Then
                                MessageBox.Show("The user account - " & txtUserName.Text & " - has been deactivated." & vbNewLine &
                                                   "Please contact your Administrator to activate this user account.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                ' Marks the resolved user inactive in the database, matching the
                                ' message shown just before.
                                SQL("UPDATE INACTIVE INVALID LOGON USER", sUserId)
                            End If
                        End If
                        Me.Close()
                        Exit Function
                    Else
                        MessageBox.Show("Invalid login attempt. Please try again.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        txtUserName.Focus()
                        txtUserName.SelectAll()
                    End If
                Else
                    ' This branch has no UserDeactivated check, unlike the directory and PIN
                    ' branches.
                    sFullName = modUtilityModule.GetUserLastNameFirstName(sUserName, "GET_USERNAME_FROM_LOGINID", sPassword)

                    AuditLog.SetContext(moUserAccessToken.ProductDescription, sEnterpriseId, sPractId, moUserAccessToken.UserID, sFullName)

                    'Check concurrent logon and if true show the error message.
                    If CheckConcurrentLogon(moUserAccessToken.UserID, sPractId, sEnterpriseId) Then
                        bValid = False
                        Me.Close()
                        Exit Function
                    End If
                    miLoginAttempts = 0S
                    LogSigEvents(EventIDConstants.mmSystemLevelValidLogin, sUserName, Nothing, sPractId, sEnterpriseId, miLoginAttempts, moUserAccessToken)
                End If
            Else
                ' Reached with partial input, for example a username without a password. It counts
                ' as a failed attempt.
                bValid = False
                miLoginAttempts += 1
                ' Events are logged only when a limit is configured. mbPINFocused picks between
                ' the PIN event and the username and password event.
                If giInvalidLoginAttempts > 0 Then    'Log an invalid login attempt
                    If mbPINFocused = True Then LogSigEvents(EventIDConstants.mmSystemInvalidLoginPIN, Nothing, Nothing, sPractId, sEnterpriseId, miLoginAttempts, moUserAccessToken) Else LogSigEvents(EventIDConstants.mmSystemInvalidLoginUserPassword, txtUserName.Text, Nothing, sPractId, sEnterpriseId, miLoginAttempts, moUserAccessToken)

                    If miLoginAttempts >= giInvalidLoginAttempts Then
                        MessageBox.Show("The number of invalid login attempts has been exceeded.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        'Deactivate user account if enabled
                        If gbInvalidLoginDeactivate And txtUserName.Text <> Nothing Then
                            sUserId = GetUser(txtUserName.Text, "GET_USER_FROM_LOGINID_ONLY", Nothing)
                            If sUserId <> Nothing Then
                                MessageBox.Show("The user account - " & txtUserName.Text & " - has been deactivated." & vbNewLine &
                                                "Please contact your Administrator to activate this user account.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                SQL("UPDATE INACTIVE INVALID LOGON USER", sUserId)
                            End If
                        End If
                        Me.Close()
                        Exit Function
                    End If
                End If
                MessageBox.Show("Invalid login attempt. Please try again.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Returns focus to the field the user last typed in, as tracked by the KeyDown
                ' handlers.
                If mbPINFocused Then
                    txtPIN.Focus()
                    txtPIN.SelectAll()
                Else
                    txtUserName.Focus()
                    txtUserName.SelectAll()
                End If

            End If

            ' The .ini path is resolved lazily and then cached in msIniFile for later logons.
            If String.IsNullOrEmpty(msIniFile) Then
                msIniFile = modUtilityModule.GetIniFileName()
            End If

            'Save the login settings to the .ini file
            If lReturnValue = ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL Then
                bValid = True
                ' Logon settings are remembered only when the token has neither a connection
                ' string nor a DSN.
                If moUserAccessToken.DBConnectionString = Nothing AndAlso moUserAccessToken.DSN = Nothing Then
                    ' A PIN logon records Pin_Usage as Y and blanks Last_UserName. A username
                    ' logon stores the name in upper case.
                    If sPIN = Nothing Then
                        IniHelper.WriteString("LOGON", "Pin_Usage", "N", msIniFile)
                        IniHelper.WriteString("LOGON", "Last_UserName", UCase(sUserName), msIniFile)
                    Else
                        IniHelper.WriteString("LOGON", "Pin_Usage", "Y", msIniFile)
                        IniHelper.WriteString("LOGON", "Last_UserName", Nothing, msIniFile)
                    End If
                    ' Stores the authentication mode as its integer enum value.
                    IniHelper.WriteString("LOGON", "Last_Auth_Mode", CStr(CInt(mbAuthMode)), msIniFile)
                End If
            End If
        End If
        Return bValid


    End Function

    ''' <summary>
    ''' Assigns ZENREROUserAccessToken object to this resource object
    ''' </summary>
    ''' <param name="oUserAccessToken">Pass by reference</param>
    Public Function AssignSecObj(ByRef oUserAccessToken As ZENREROUserAccessToken) As Boolean

        ' A Nothing argument returns False and leaves any token assigned earlier in place. The
        ' ByRef parameter is never reassigned.
        If Not (oUserAccessToken Is Nothing) Then
            moUserAccessToken = oUserAccessToken
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub img1Reg_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles img1Reg.Click

        ' Each keypad digit image appends its digit to the PIN box, so pressing 1, 2 and 3 in turn
        ' gives "123".
        txtPIN.Text = txtPIN.Text & "1"

    End Sub

    Private Sub img2Reg_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles img2Reg.Click

        txtPIN.Text = txtPIN.Text & "2"

    End Sub

    Private Sub img3Reg_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles img3Reg.Click

        txtPIN.Text = txtPIN.Text & "3"


    End Sub

    Private Sub img4Reg_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles img4Reg.Click

        txtPIN.Text = txtPIN.Text & "4"

    End Sub

    Private Sub img5Reg_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles img5Reg.Click

        txtPIN.Text = txtPIN.Text & "5"

    End Sub

    Private Sub img6Reg_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles img6Reg.Click

        txtPIN.Text = txtPIN.Text & "6"

    End Sub

    Private Sub img7Reg_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles img7Reg.Click

        txtPIN.Text = txtPIN.Text & "7"

    End Sub

    Private Sub img8Reg_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles img8Reg.Click

        txtPIN.Text = txtPIN.Text & "8"

    End Sub

    Private Sub img9Reg_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles img9Reg.Click

        txtPIN.Text = txtPIN.Text & "9"

    End Sub

    Private Sub img0Reg_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles img0Reg.Click

        txtPIN.Text = txtPIN.Text & "0"

    End Sub

    ''' <summary>
    ''' Backspace for the on-screen keypad.
    ''' </summary>
    Private Sub imgBackReg_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles imgBackReg.Click

        Dim iLenPIN As Short
        Dim sPIN As String

        sPIN = txtPIN.Text

        iLenPIN = Len(txtPIN.Text)
        ' Drops the last character, so "1234" becomes "123". An empty PIN stays empty.
        If iLenPIN > 0 Then sPIN = Microsoft.VisualBasic.Left(sPIN, iLenPIN - 1)

        ' The box is cleared first and the shortened PIN is then written back as its whole new
        ' text.
        txtPIN.Text = vbNullString
        txtPIN.Text = txtPIN.Text & sPIN

    End Sub

    Private Sub imgCancelReg_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles imgCancelReg.Click

        ' Cancel reports an invalid user to whoever reads mbValidUser after the form closes.
        mbValidUser = False
        Me.Close()

    End Sub

    Private Sub imgEraseReg_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles imgEraseReg.Click

        txtPIN.Text = vbNullString

    End Sub

    ''' <summary>
    ''' Disables both logon triggers together while a check is running and enables them again
    ''' afterwards.
    ''' </summary>
    Private Sub ToggleLogin(bEnableLogin As Boolean)
        btnLogon.Enabled = bEnableLogin
        imgOKReg.Enabled = bEnableLogin
    End Sub

    Private Sub btnLogon_Click(eventSender As Object, eventArgs As EventArgs) Handles btnLogon.Click
        ' The button and the keypad OK image share one logon path.
        imgOKReg_Click(imgOKReg, New EventArgs)
    End Sub

    Private Sub imgOKReg_Click(eventSender As Object, eventArgs As EventArgs) Handles imgOKReg.Click
        ' The Enter-key handlers call in directly, bypassing the control's own Enabled state. This
        ' guard stops a second logon from starting while one is in progress.
        If Not btnLogon.Enabled Then Exit Sub

        ToggleLogin(False)
        Cursor.Current = Cursors.WaitCursor

        Dim iRtn As Integer
        ' The Boolean result is widened to Integer, where True becomes -1 and False becomes 0. The
        ' False comparison below still tells the two apart.
        iRtn = VerifyLoginParams()

        If iRtn = False Then
            mbValidUser = False
            Cursor.Current = Cursors.Default
            ToggleLogin(True)
            Exit Sub
        End If

        ' When biometrics are enabled system-wide, the user's own setting decides the mode. A
        ' failed device connection, or declining to go on without enrolled prints, closes the form
        ' with no valid user.
        If miBioAuthEnabled Then
            'Set the bioAuth from mode configuration to match the user configuration.
            miUseBioAuth = BioAuth1.GetAuthMode(moUserAccessToken.UserID)
            If EstablishBioConnection() <> 0 Then
                mbValidUser = False
                Cursor.Current = Cursors.Default
                Me.Close()
                Exit Sub
            End If
        Else
            miUseBioAuth = 0
        End If

        ' Bit value 2 selects fingerprint logon: a mode of 3 gives 3 And 2 = 2, so the fingerprint
        ' step runs, while a mode of 1 gives 0 and skips it. When the fingerprint start returns 0,
        ' this handler returns without setting mbValidUser or closing the form.
        If (miUseBioAuth And 2) <> 0 Then
            iRtn = ValidateFingerprint()
            If iRtn <> 0 Then
                mbValidUser = False
                Cursor.Current = Cursors.Default
                Me.Close()
                Exit Sub
            End If
        Else
            ' Checked before the audit status and activity checks. A deactivated account closes
            ' the form, and mbValidUser keeps its earlier value.
            If ValidateLoginInactiveUser() = True Then
                MsgBox("This user account - " & txtUserName.Text & " - has been deactivated due to too many invalid login attempts." & vbNewLine &
                   "Please contact your Administrator to activate this user account.", MsgBoxStyle.Exclamation)
                Me.Close()
                Exit Sub
            End If


            'Show audit log status if not connected
            If (AuditLog.Status <> AuditStatus.LibraryInitializedSuccessfully) And (Not AuditLog.SuppressAuditStatusMessages) Then
                MsgBox(AuditLog.StatusMessage, MsgBoxStyle.OkOnly, "GalraNo Healthcare Systems")
            End If

            ' An active account has its last logon date updated. An account flagged for inactivity
            ' closes the form instead.
            If ValidateLoginActivity() = True Then
                'Update the user's last logon date
                SQL("UPDATE LAST LOGON DATE", "")
            Else
                MsgBox("User account has been deactivated due to inactivity." & vbNewLine &
                   "Please contact your Administrator to activate your user account.", MsgBoxStyle.Exclamation)
                Me.Close()
                Exit Sub
            End If

            ' mbValidUser is set before Close so that code reading it after the form closes sees
            ' the successful result.
            mbValidUser = True
            ToggleLogin(True)
            Me.Close()

            Cursor.Current = Cursors.Default

        End If

    End Sub

    Private Sub txtUserName_KeyDown(eventSender As Object, eventArgs As KeyEventArgs) Handles txtUserName.KeyDown
        ' Typing in the username or password box marks the credential fields as the active input.
        ' VerifyLoginParams uses this to choose the event type and where to put focus.
        mbPINFocused = False
        If eventArgs.KeyCode = Keys.Enter Then
            btnLogon_Click(Me, Nothing)
        End If
    End Sub

    Private Sub txtPassword_KeyDown(eventSender As Object, eventArgs As KeyEventArgs) Handles txtPassword.KeyDown
        mbPINFocused = False
        If eventArgs.KeyCode = Keys.Enter Then
            btnLogon_Click(Me, Nothing)
        End If
    End Sub

    Private Sub txtPIN_KeyDown(eventSender As Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtPIN.KeyDown
        ' Marks PIN entry as the active input before a possible Enter submit.
        mbPINFocused = True
        If eventArgs.KeyCode = Keys.Enter Then
            btnLogon_Click(btnLogon, New EventArgs)
        End If
    End Sub

    Private Sub txtPIN_KeyPress(eventSender As Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPIN.KeyPress
        ' Lets digits and backspace (code 8) through. Any other character is replaced with Chr(0)
        ' and marked Handled, so it never reaches the box.
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        If KeyAscii <> 8 Then
            If Not IsNumeric(Chr(KeyAscii)) Then KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    ''' <summary>
    ''' Reads bio_mode from sys_info into miBioAuthEnabled. Only a nonzero value builds the
    ''' fingerprint ActiveX control and hosts it in fraBio.
    ''' </summary>
    Private Sub IsBioAuthEnabled()
        Dim sSQL As String = String.Empty
        Dim colParameters As List(Of SmartParam) = New List(Of SmartParam)
        Dim svGetEnable As SmartValue = Nothing
        Try
            fraBio.Visible = False
            fraBio.SendToBack()

            sSQL = "SELECT bio_mode FROM sys_info"
            Using dbClient = UserSecurityDBClient.GetDatabaseClient()
                svGetEnable = dbClient.ExecuteSmartValue(sSQL, colParameters.ToArray())
                ' A null or DBNull bio_mode leaves miBioAuthEnabled at its existing value.
                If svGetEnable.Value IsNot Nothing AndAlso svGetEnable.IsDBNull = False Then
                    miBioAuthEnabled = svGetEnable.GetInt32Safe
                End If
            End Using

            If miBioAuthEnabled = 0 Then
                Exit Sub
            End If

            'Modify the fingerprint panel
            Me.BioAuth1 = New AxBIOAUTHLib.AxBioAuth
            ' Properties such as OcxState have to be set between BeginInit and EndInit, before the
            ' ActiveX control is created.
            CType(Me.BioAuth1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.fraBio.SuspendLayout()

            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogonSecure))

            Me.BioAuth1.Enabled = True
            Me.BioAuth1.Location = New System.Drawing.Point(0, 0)
            Me.BioAuth1.Name = "BioAuth1"
            ' The control's saved state comes from this form's resources under the key
            ' "BioAuth1.OcxState".
            Me.BioAuth1.OcxState = CType(resources.GetObject("BioAuth1.OcxState"), System.Windows.Forms.AxHost.State)
            Me.BioAuth1.Size = New System.Drawing.Size(130, 193)
            Me.BioAuth1.TabIndex = 7
            Me.BioAuth1.Visible = True


            Dim hexColor As String = "#0000FF" 'Blue
            Me.fraBio.BackColor = System.Drawing.ColorTranslator.FromHtml(hexColor)

            Me.fraBio.Enabled = True
            Me.fraBio.Location = New System.Drawing.Point(328, 151)
            Me.fraBio.Size = New System.Drawing.Size(130, 193)
            Me.fraBio.Visible = True

            Me.fraBio.Controls.Add(Me.BioAuth1)
            CType(Me.BioAuth1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.fraBio.ResumeLayout(False)

            'Instanced the bio control
            Me.BioAuth1.Initialize()
            Me.fraBio.Visible = False

        Finally
            ' Runs even when the query or control setup throws, so a failure never leaves the
            ' panel showing.
            If fraBio.Visible Then fraBio.Visible = False
        End Try

    End Sub

    ''' <summary>
    ''' Returns 0 to mean proceed. The method also returns 0 without doing anything when biometrics
    ''' are off or the user's mode lacks bit 2.
    ''' </summary>
    Private Function EstablishBioConnection() As Integer
        If miBioAuthEnabled = 0 Then Return 0
        If (miUseBioAuth And 2) = 0 Then Return 0

        Dim iConnect As Integer = 0
        ' With no enrolled users the device is never contacted, and the user's Yes or No answer
        ' decides the result.
        miEnrollmentCount = BioAuth1.GetEnrollmentCount()
        If miEnrollmentCount < 1 Then
            'There is no user enrolled. Ask the user if they want to proceed.
            Dim iRes As Integer = MsgBox("There are no users with enrolled fingerprints." &
                  " Please contact the system administrator to enroll users." & vbNewLine &
                    vbNewLine & "Continue validation with out fingerprint authentication?", MsgBoxStyle.YesNo +
                     MsgBoxStyle.Critical + MsgBoxStyle.Question, "No Enrolled Users")
            ' Yes clears miUseBioAuth, so the caller's bit test
            ' skips the fingerprint step. No returns 1, which makes the caller close the form.
            If iRes <> MsgBoxResult.Yes Then
                iConnect = 1
            Else
                miUseBioAuth = 0
            End If
            Return iConnect
        End If

        'Triggers the Biometric Settings applet to launch if one or more devices (models) are loaded but not connected 
        iConnect = BioAuth1.Connect()
        If iConnect <> 0 Then
            MsgBox("Error Code: " & iConnect & vbNewLine & vbNewLine & "The GalraNo application failed to establish a connection to the fingerprint scan device. " & vbNewLine & "Access is denied to this application. " & vbNewLine & vbNewLine & "Please contact the GalraNo system administrator to resolve this problem.", MsgBoxStyle.Exclamation, "Login Failed")
        End If

        Return iConnect

    End Function


    Private Function ValidateFingerprint() As Integer
        WriteToLoginLogFile("Entering frmLogonSecure.ValidateFingerprint")

        ' Brings the fingerprint panel above the other controls before authentication starts.
        fraBio.BringToFront()

        ' The grey text colour is converted to an OLE colour value and passed on as a string.
        Dim sGreyedOut As String = System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.GrayText).ToString

        ToggleBiometric(False, sGreyedOut)
        ' Starts authentication for the token's user ID. A nonzero result means it could not begin
        ' and is shown before being returned.
        Dim iAuthResult As Integer = BioAuth1.THDauthenticateUser("username", moUserAccessToken.UserID, 0)

        If iAuthResult <> 0 Then
            MsgBox("Fail to begin Fingerprint Authentication: " & iAuthResult, MsgBoxStyle.Exclamation, "Login Failed")
            Return iAuthResult
        End If

        Return iAuthResult
    End Function

    ''' <summary>
    ''' Binds to the domain through the WinNT provider, supplying proxy credentials only when a
    ''' proxy password is given.
    ''' </summary>
    Private Function GetMaxPwdAgeDays(sDomain As String, sProxyUsername As String, sProxyPassword As String) As Integer
        Dim objDirEntry As DirectoryEntry
        If String.IsNullOrEmpty(sProxyPassword) Then
            objDirEntry = New DirectoryEntry("WinNT://" & sDomain)
        Else
            objDirEntry = New DirectoryEntry("WinNT://" & sDomain, sProxyUsername, sProxyPassword)
        End If

        Try
            ' MaxPasswordAge is in seconds, so dividing by 86400 gives days, for example 3628800 /
            ' 86400 = 42. The Double quotient is converted implicitly to the Integer result.
            Return objDirEntry.InvokeGet("MaxPasswordAge") / 86400
        Finally
            ' Disposes the directory entry whether or not the property read throws.
            objDirEntry.Dispose()
        End Try

    End Function

End Class
