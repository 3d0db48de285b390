' Drives the interactive logon for this token through several entry points: a connection string,
' initial logon with single sign-on, a session id, or an INI file. Each shows frmLogonSecure
' modally, with this object handed in through AssignSecObj, so the IDs the form collects end up in
' this token's fields. On a valid user, GetUserInfo reads password policy and the display name
' from user_mstr. HasPasswordExpired and ForceNewPWD then read those fields, so GetUserInfo must
' run first, and an expired or forced password routes to GetPasswordScreen. Two of the overloads
' also push the user into CCOW, start an assembly preload thread and set the audit context.
Imports System.Windows.Forms
Imports System.DirectoryServices.AccountManagement
Imports System.Reflection
Imports System.Threading
Imports GalraNo.Shared.PermissionSets
Imports GalraNo.Shared.Licensing
Imports GalraNo.Shared.UserSecurity.modUtilityModule
Imports GalraNo.Data
Imports GalraNo.Core
Imports GalraNo.Ccow.Basic
Imports GalraNo.Ccow
Imports Microsoft.Win32
Imports GalraNo.Audit.Client
Imports GalraNo.Shared.AppAccess

Partial Public Class ZENREROUserAccessToken
    Implements IUserAccessToken

#Region "Internal Properties"
#End Region

#Region "Private Helper Methods"
    ''' <summary>
    ''' Loads the three named assemblies ahead of use, each in its own Try so one missing assembly
    ''' does not stop the others from loading. Failures are swallowed, and the loaded Assembly
    ''' references are not kept.
    ''' </summary>
    Private Sub PreLoadAssemblies()
        Try
            Dim objAsc As System.Reflection.Assembly
            objAsc = System.Reflection.Assembly.Load("GalraNo.Shared.PersonLookup")
        Catch ex As Exception
        End Try

        Try
            Dim objAsc As System.Reflection.Assembly
            objAsc = System.Reflection.Assembly.Load("GalraNo.Shared.Encounter")
        Catch ex As Exception
        End Try

        Try
            Dim objAsc As System.Reflection.Assembly
            objAsc = System.Reflection.Assembly.Load("GalraNo.EPM.Components.BusinessModel")
        Catch ex As Exception
        End Try

    End Sub
#End Region

#Region "Implementation of IUserAccessToken"

    ''' <summary>
    ''' In VB, &lt;&gt; Nothing on a String also treats the empty string as Nothing. So a null or
    ''' empty DBConnectionString takes the Boolean overload with initialLogon False, which tries
    ''' single sign-on first; any other value goes straight to the connection-string form.
    ''' </summary>
    Public Function GetLoginScreen() As Boolean Implements IUserAccessToken.GetLoginScreen
        If DBConnectionString <> Nothing Then
            Return GetLoginScreen(DBConnectionString)
        Else
            Return GetLoginScreen(False)
        End If
    End Function

    ''' <summary>
    ''' The dialog path for a known connection string, with no single sign-on attempt. The Using
    ''' block disposes the form on every return, including the early Return False exits.
    ''' </summary>
    Public Function GetLoginScreen(connectionString As String, Optional initialLogon As Boolean = False) As Boolean Implements IUserAccessToken.GetLoginScreen
        Using oFrmLogin As New frmLogonSecure
        Dim bReturn As Boolean
        Dim sProductDescription As String = ""

        ' The connection string is stored on the token as well as on the form, so a later
        ' parameterless GetLoginScreen call will reuse it.
        oFrmLogin.DBConnectionString = connectionString
        DBConnectionString = connectionString

        ' Prior security state is cleared before the form gets a reference to this object, so a
        ' failed logon does not leave the previous user's data in place.
        ClearSecurity()

        PasswordMode = "Self"
        oFrmLogin.AssignSecObj(Me)

        ' The chosen name is used as a resource key for the window icon. For EMR, EPM and ICS it
        ' stays empty unless initialLogon is True, which skips the icon and taskbar block
        ' entirely. Every other product, including unknown ones ("undefined"), gets a non-empty
        ' key and so shows in the taskbar.
        Select Case Me.ProductType
            Case License.Product.ngEMR
                If initialLogon = True Then
                    sProductDescription = "GalraNoEMR"
                End If
            Case License.Product.ngEPM
                If initialLogon = True Then
                    sProductDescription = "GalraNoEPM"
                End If
            Case License.Product.ngICS
                If initialLogon = True Then
                    sProductDescription = "GalraNoICS"
                End If
            Case License.Product.ngFileMaintenance
                sProductDescription = "NGFileMaint"
            Case License.Product.ngTemplateImportExport
                sProductDescription = "TemplateImportExport"
            Case License.Product.ngTemplateEditor
                sProductDescription = "TemplateEditor"
            Case License.Product.ngRosettaHolding
                sProductDescription = "RosettaHoldingTank"
            Case License.Product.NGSystemAdmin
                sProductDescription = "NGSystemAdmin"
            Case License.Product.ngBBPManager
                sProductDescription = "BBPManager"
            Case License.Product.ngDashboard
                sProductDescription = "GalraNoDashboard"
            Case License.Product.ngClinicals
                sProductDescription = "Inpatient_Clinicals"
            Case License.Product.ngFinancials
                sProductDescription = "Inpatient_Financials"
            Case License.Product.ngReportSvr
                sProductDescription = "GalraNoEPMRptSvr"
            Case License.Product.ngOptik
                sProductDescription = "NGOptikClient"
            Case License.Product.ngRosettaMgmt
                sProductDescription = "RosettaManagementConsole"
            Case Else
                sProductDescription = "undefined"
        End Select

        If sProductDescription.Length > 0 Then
            ' Case-insensitive lookup lets the key match a resource name with different casing. A
            ' key that is not found falls back to the "standard" resource.
            My.Resources.Resources.ResourceManager.IgnoreCase = True
            Dim oIcon As Object
            oIcon = My.Resources.Resources.ResourceManager.GetObject(sProductDescription)
            If oIcon Is Nothing Then
                oIcon = My.Resources.Resources.ResourceManager.GetObject("standard")
            End If

            ' The icon is assigned only if the resource really is a Drawing.Icon, so a missing or
            ' non-icon resource leaves the form's default icon.
            If TypeOf oIcon Is Drawing.Icon Then
                oFrmLogin.Icon = oIcon
            End If
            oFrmLogin.ShowInTaskbar = True
        End If

        AddHandler oFrmLogin.Shown, AddressOf frmLogin_Shown
        ' Blocks until the form closes. The form validates the user and writes the user,
        ' enterprise and practice IDs into this token.
        oFrmLogin.ShowDialog()

        bReturn = oFrmLogin.ValidUser

        If bReturn Then

            'This block is for CCOW
            ' When we set the user context for the CCOW app to be the same as in the secured VB,
            ' we want to be sure that the CCOW app is not in a broken state (meaning that it has
            ' no user context set and thus is not communicating with the other CCOW apps).
            ' If the CCOW app is in a broken state, we will not set the user context because
            ' the act of setting the user context is what fixes the broken state and forces 
            ' communication with other CCOW apps.  We do not want to force CCOW communication 
            ' until we're sure that we really want to do it.
            Dim iCCOW_isSetContextOK As Integer = If(CcowManagerInterface.IsCcowInstalled AndAlso mbCCOWContinueAppLogonInBrokenState = False, 1, 0)
            ' All three conditions must hold: CCOW installed and not continuing in a broken state,
            ' CCOW use enabled, and a helper present. The context is then pushed only while the
            ' connection is Idle, meaning the linked apps are in sync.
            If (iCCOW_isSetContextOK And mbUseCCOW And Not mobjCCOWHelper Is Nothing) Then
                If (CType(mobjCCOWHelper, CcowManagerInterface).ConnectionState = enumCcowConnectionState.Idle) Then  ' CCOW apps are in sync
                    CType(mobjCCOWHelper.User, CcowContextSubject).SetContext(msUserID)
                End If
            End If

            ' msEnterpriseID and msPracticeID, set during the dialog, serve as keys into the
            ' form's collections to resolve the display names. This happens before the form is
            ' hidden.
            msEnterpriseName = oFrmLogin.Enterprises.Item(msEnterpriseID).EnterpriseName
            msPracticeName = oFrmLogin.Practices.Item(msPracticeID).PracticeName

            oFrmLogin.Visible = False

            ' If the user_mstr row cannot be read, the logon fails. The early return also skips
            ' the preload thread and the audit context below.
            If Not GetUserInfo() Then
                Return False
            Else
                ' Password expiry and forced-change checks apply only to logons authenticated
                ' against the client database. A user who is already expired is not also checked
                ' for ForceNewPWD.
                If oFrmLogin.AuthMode = AuthenticationMode.GalraNoClientDb Then
                    If HasPasswordExpired() Then
                        If Not mbAllowPasswordChange Then
                            Return False
                        Else
                            MessageBox.Show("It has been " & DaysSincePwdExpired & " day(s) since your password has expired." & Chr(13) & Chr(10) & "You must change it to logon.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                            If Not GetPasswordScreen(msPassword, msPinID) Then
                                Return False
                            End If
                        End If
                    Else
                        If ForceNewPWD Then
                            MessageBox.Show("(User must change password at next login) has been set for your account." & Chr(13) & Chr(10) & "You must change your logon information to logon.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                            If (Not GetPasswordScreen(msPassword, msPinID)) Then
                                Return False
                            End If
                        End If
                    End If
                End If
            End If

            ' New Thread defaults to a foreground thread, so the process stays alive until the
            ' preload finishes. It runs only after a fully successful logon.
            Dim tPreLoad As Thread = New Thread(AddressOf PreLoadAssemblies)
            tPreLoad.Start()
        End If

        Try
            ' CInt(msUserID) throws if no numeric user ID was set, for example after a cancelled
            ' logon. That exception and any from AuditLog are ignored, so bReturn is returned
            ' either way.
            AuditLog.SetContext(ProductDescription, msEnterpriseID, msPracticeID, CInt(msUserID), msUserName)
        Catch
        Finally
        End Try
        Return bReturn
        End Using
    End Function

    ''' <summary>
    ''' Null and empty ids both skip the token step, since VB's = treats Nothing as "". Either way,
    ''' the parameterless GetLoginScreen decides the result.
    ''' </summary>
    Public Function GetLoginScreenBySessionId(sID As String) As Boolean
        If Not (sID = "" Or sID = Nothing) Then
            VerifySamlToken(sID)
            AALayer.SetJSessionId(sID)
        End If
        Return GetLoginScreen()
    End Function

    ''' <summary>
    ''' Unlike the connection-string overload, this one tries single sign-on before showing any
    ''' dialog. Its product table also differs: ngNPD and ngNPP are named here, while ngRosettaMgmt
    ''' falls to "undefined".
    ''' </summary>
    Public Function GetLoginScreen(initialLogon As Boolean) As Boolean
        Using oFrmLogin As New frmLogonSecure
        Dim bReturn As Boolean
        Dim sProductDescription As String = ""
        ClearSecurity()

        ' A successful single sign-on returns True without the form, CCOW, password checks or
        ' preload. Only the audit context is still set.
        If SingleSignOn() Then
            bReturn = True
        ElseIf mbCCOWTerminateAppLogon = True Then
            Exit Function
        Else
            PasswordMode = "Self"
            oFrmLogin.AssignSecObj(Me)

            Select Case Me.ProductType
                Case License.Product.ngEMR
                    If initialLogon = True Then
                        sProductDescription = "GalraNoEMR"
                    End If
                Case License.Product.ngEPM
                    If initialLogon = True Then
                        sProductDescription = "GalraNoEPM"
                    End If
                Case License.Product.ngICS
                    If initialLogon = True Then
                        sProductDescription = "GalraNoICS"
                    End If
                Case License.Product.ngFileMaintenance
                    sProductDescription = "NGFileMaint"
                Case License.Product.ngTemplateImportExport
                    sProductDescription = "TemplateImportExport"
                Case License.Product.ngTemplateEditor
                    sProductDescription = "TemplateEditor"
                Case License.Product.ngRosettaHolding
                    sProductDescription = "RosettaHoldingTank"
                Case License.Product.NGSystemAdmin
                    sProductDescription = "NGSystemAdmin"
                Case License.Product.ngBBPManager
                    sProductDescription = "BBPManager"
                Case License.Product.ngDashboard
                    sProductDescription = "GalraNoDashboard"
                Case License.Product.ngClinicals
                    sProductDescription = "Inpatient_Clinicals"
                Case License.Product.ngFinancials
                    sProductDescription = "Inpatient_Financials"
                Case License.Product.ngReportSvr
                    sProductDescription = "GalraNoEPMRptSvr"
                Case License.Product.ngOptik
                    sProductDescription = "NGOptikClient"
                Case License.Product.ngNPD
                    sProductDescription = "FusionForm"
                Case License.Product.ngNPP
                    sProductDescription = "NextPenPrint"
                Case Else
                    sProductDescription = "undefined"
            End Select

            ' Logs the product type as its integer enum value, not its name.
            WriteToLoginLogFile("ZENREROUserAccessToken.GetLoginScreen Displaying ProductType=" & CInt(Me.ProductType))
            If sProductDescription.Length > 0 Then
                My.Resources.Resources.ResourceManager.IgnoreCase = True
                Dim oIcon As Object
                oIcon = My.Resources.Resources.ResourceManager.GetObject(sProductDescription)
                If oIcon Is Nothing Then
                    oIcon = My.Resources.Resources.ResourceManager.GetObject("standard")
                End If

                If TypeOf oIcon Is Drawing.Icon Then
                    oFrmLogin.Icon = oIcon
                End If
                oFrmLogin.ShowInTaskbar = True
            End If

            AddHandler oFrmLogin.Shown, AddressOf frmLogin_Shown
            oFrmLogin.ShowDialog()

            bReturn = oFrmLogin.ValidUser
            WriteToLoginLogFile("ZENREROUserAccessToken.GetLoginScreen Returning bReturn=" & bReturn)

            If bReturn Then

                'This block is for CCOW
                ' When we set the user context for the CCOW app to be the same as in the secured VB,
                ' we want to be sure that the CCOW app is not in a broken state (meaning that it has
                ' no user context set and thus is not communicating with the other CCOW apps).
                ' If the CCOW app is in a broken state, we will not set the user context because
                ' the act of setting the user context is what fixes the broken state and forces 
                ' communication with other CCOW apps.  We do not want to force CCOW communication 
                ' until we're sure that we really want to do it.
                Dim iCCOW_isSetContextOK As Integer = If(CcowManagerInterface.IsCcowInstalled AndAlso mbCCOWContinueAppLogonInBrokenState = False, 1, 0)
                If (iCCOW_isSetContextOK And mbUseCCOW And Not mobjCCOWHelper Is Nothing) Then
                    If (CType(mobjCCOWHelper, CcowManagerInterface).ConnectionState = enumCcowConnectionState.Idle) Then  ' CCOW apps are in sync
                        ' Uses SetContextByUserId on the helper's User directly, whereas the
                        ' connection-string overload casts to CcowContextSubject and calls
                        ' SetContext.
                        mobjCCOWHelper.User.SetContextByUserId(msUserID)
                    End If
                End If

                ' Logon details are written to the INI file only when neither a connection string
                ' nor a DSN was supplied, so explicitly configured connections are not recorded
                ' there.
                If msConnectionString = Nothing AndAlso msDSN = Nothing Then
                    WriteLoginInfoToINI()
                End If

                msEnterpriseName = oFrmLogin.Enterprises.Item(msEnterpriseID).EnterpriseName
                msPracticeName = oFrmLogin.Practices.Item(msPracticeID).PracticeName

                oFrmLogin.Visible = False

                If Not GetUserInfo() Then
                    Return False
                Else
                    If oFrmLogin.AuthMode = AuthenticationMode.GalraNoClientDb Then
                        If HasPasswordExpired() Then
                            WriteToLoginLogFile("ZENREROUserAccessToken.GetLoginScreen password expired")
                            If Not mbAllowPasswordChange Then
                                Return False
                            Else
                                MessageBox.Show("It has been " & DaysSincePwdExpired & " day(s) since your password has expired." & Chr(13) & Chr(10) & "You must change it to logon.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                If Not GetPasswordScreen(msPassword, msPinID) Then
                                    Return False
                                End If
                            End If
                        Else
                            If ForceNewPWD Then
                                WriteToLoginLogFile("ZENREROUserAccessToken.GetLoginScreen force new password")
                                MessageBox.Show("(User must change password at next login) has been set for your account." & Chr(13) & Chr(10) & "You must change your logon information to logon.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                                If (Not GetPasswordScreen(msPassword, msPinID)) Then
                                    Return False
                                End If
                            End If
                        End If
                    End If
                End If
                ' Reached after every successful dialog logon that passes the password checks.
                Dim tPreLoad As Thread = New Thread(AddressOf PreLoadAssemblies)
                tPreLoad.Start()
            End If
        End If

        Try
            AuditLog.SetContext(ProductDescription, msEnterpriseID, msPracticeID, CInt(msUserID), msUserName)
        Catch
            '' Ignore exception 
        Finally

        End Try
        Return bReturn
        End Using
    End Function

    ''' <summary>
    ''' Looks up login_id for a numeric user ID. A non-numeric UserID makes Convert.ToInt32 throw,
    ''' and with no Catch the exception reaches the caller. The result is trimmed because the column
    ''' may be padded.
    ''' </summary>
    Private Function GetUserName(UserID As String) As String
        Dim sUserName As String = String.Empty
        Dim params As New List(Of SmartParam)
        Dim sSQL As String = String.Empty

        Try

            params.Add(New SmartParam("@user_id", Convert.ToInt32(UserID), ParameterDirection.Input))
            sSQL = "SELECT login_id FROM user_mstr WHERE user_id = @user_id "


            Using client = UserSecurityDBClient.GetDatabaseClient()
                sUserName = client.ExecuteSmartValue(sSQL, params.ToArray()).GetString().Trim()
            End Using
        Finally

        End Try
        Return sUserName
    End Function

    ''' <summary>
    ''' The INI-driven variant. It records failures in bReturn instead of returning early, so
    ''' execution always reaches the explicit Dispose. It does no CCOW, AuthMode check, preload or
    ''' audit context.
    ''' </summary>
    Public Function GetLoginScreenFromINI(ByRef sIni As String) As Boolean
        Dim oFrmLogin As frmLogonSecure
        Dim bReturn As Boolean

        WriteToLoginLogFile("Entering ZENREROUserAccessToken.GetLoginScreenFromINI")
        ClearSecurity()
        oFrmLogin = New frmLogonSecure
        oFrmLogin.AssignSecObj(Me)
        ' The INI path is handed to the form before ShowDialog so the form can use it during the
        ' logon.
        oFrmLogin.SetINIFile(sIni)
        oFrmLogin.ShowDialog()
        bReturn = CBool(oFrmLogin.ValidUser)

        If oFrmLogin.ValidUser Then
            ' Here logon info goes to the INI file for every valid user, before user info is read,
            ' unlike the conditional write in the Boolean overload.
            WriteLoginInfoToINI()

            If Not GetUserInfo() Then
                bReturn = False
            Else
                ' The expiry check runs for every auth mode on this path, since no AuthMode test
                ' precedes it.
                If HasPasswordExpired() Then
                    If Not mbAllowPasswordChange Then
                        bReturn = False
                    Else
                        MessageBox.Show("It has been " & DaysSincePwdExpired & " day(s) since your password has expired." & Chr(13) & Chr(10) & "You must change it to logon.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                        If (Not GetPasswordScreen(msPassword, msPinID)) Then
                            bReturn = False
                        End If
                    End If
                Else
                    If ForceNewPWD Then
                        MessageBox.Show("(User must change password at next login) has been set for your account." & Chr(13) & Chr(10) & "You must change your logon information to logon.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                        If (Not GetPasswordScreen(msPassword, msPinID)) Then
                            bReturn = False
                        End If
                    End If
                End If
            End If
        End If

        oFrmLogin.Dispose()
        Return bReturn
    End Function

    ''' <summary>
    ''' Loads password policy and the display name for UserID into the token's fields. It returns
    ''' True only when a row exists, and database exceptions propagate through the empty Finally.
    ''' </summary>
    Private Function GetUserInfo() As Boolean
        Dim params As New List(Of SmartParam)
        Dim sSQL As New Text.StringBuilder
        Dim sFirstName As String = String.Empty
        Dim sLastName As String = String.Empty
        Dim sMiddleInit As String = String.Empty


        ' Reset first so that a missing row leaves password change disallowed and expiry and force
        ' flags off, rather than keeping values from an earlier user. mbGotUserInfo is not reset
        ' here.
        mlDaysPwdExpires = 0
        mbAllowPasswordChange = False
        mbPasswordExpires = False
        mbForceNewPWD = False
        Try
            params.Add(New SmartParam("@user_id", Convert.ToInt32(UserID), ParameterDirection.Input))
            sSQL.Append("SELECT allow_pswd_change_ind, modify_timestamp, password_expires_ind, force_new_pwd_ind, ")
            sSQL.Append("GETDATE() AS current_datetime, date_pwd_expires, ")
            sSQL.Append("last_name, first_name, mi ")
            sSQL.Append("FROM user_mstr ")
            sSQL.Append("WHERE user_id = @user_id ")
            Using client = UserSecurityDBClient.GetDatabaseClient()
                Using oDR As SmartDataReader = New SmartDataReader(sSQL.ToString(), client, params.ToArray())
                    If oDR.Read() Then
                        mbGotUserInfo = True

                        ' Password change is allowed by the row flag "Y" or by operation 160 in
                        ' the permission set. moPermissionSet must therefore already be loaded.
                        If CType(oDR("allow_pswd_change_ind"), NGValue).GetString() = "Y" OrElse moPermissionSet.OperationAllowed(160) Then
                            mbAllowPasswordChange = True
                        End If

                        mdtDateModified = oDR("modify_timestamp").GetDateTime()
                        mbPasswordExpires = (CType(oDR("password_expires_ind"), NGValue).GetString() = "Y")
                        mbForceNewPWD = (CType(oDR("force_new_pwd_ind"), NGValue).GetString() = "Y")
                        ' GETDATE() gives the database server's current time, so later expiry
                        ' comparisons use the server clock, not the workstation's.
                        mdtDateNow = oDR("current_datetime").GetDateTime()
                        ' The expiry value is kept as a string exactly as read.
                        msDayPwdExpires = CType(oDR("date_pwd_expires"), NGValue).GetString()

                        sLastName = CType(oDR("last_name"), NGValue).GetString().Trim()
                        sFirstName = CType(oDR("first_name"), NGValue).GetString().Trim()
                        sMiddleInit = CType(oDR("mi"), NGValue).GetString().Trim()
                        ' Builds "Last, First M" and trims the result. For example, last "Smith",
                        ' first "Ann", mi "" gives "Smith, Ann " and then "Smith, Ann"; with first
                        ' and mi both empty it gives "Smith,".
                        msUserName = String.Format("{0}, {1} {2}", sLastName, sFirstName, sMiddleInit).Trim()

                        Return True
                    End If
                End Using
            End Using
        Finally

        End Try
        ' Reached only when the query returns no row.
        Return False
    End Function
#End Region


End Class
