' Sets up the logon form for the current authentication mode, fills its domain and mode lists, and
' handles the events that end or retry a logon. Whenever the mode changes, LoadImages picks one of
' two layouts and a background bitmap: a numeric PIN keypad, or user name, password and domain
' fields. For the field layout it calls PopulateDomainList, which fills the domain box from
' user_mstr for Active Directory, or from the machine's own domain for Windows integrated.
' mbAuthMode, mbAllowWIAuth, mbAllowADAuth and mbLoading tie the mode combo, the layout and
' SetAllowWIAAuthPref together. The fingerprint, exit and close paths record their outcome in
' mbValidUser, which ValidUser exposes.
Imports System.DirectoryServices.AccountManagement
Imports GalraNo.Data
Imports GalraNo.Core
Imports GalraNo.Epm.Components.Images

Partial Friend Class frmLogonSecure

    Inherits System.Windows.Forms.Form

#Region " Private Variables "

    ''' <summary>
    ''' These texts are both shown in cboAuthMode and matched back to a mode by text equality in
    ''' cboAuthMode_SelectedIndexChanged, so each constant must stay distinct; any text other than
    ''' the first two maps to the client database mode.
    ''' </summary>
    Private Const AUTH_OPTION_ACTIVE_DIRECTORY As String = "Active Directory"
    Private Const AUTH_OPTION_WINDOWS_INTEGRATED As String = "Windows Integrated"
    Private Const AUTH_OPTION_GALRANO_CLIENT_DB As String = "GalraNo Database"
#End Region


    ''' <summary>
    ''' Re-enables the credential fields and clears the password first, because PopulateDomainList
    ''' disables them and fills a fixed mask in Windows integrated mode, and a later switch to
    ''' another mode must undo that.
    ''' </summary>
    Private Sub LoadImages()

        'Fill all fields for buttons/background depending on security type
        txtUserName.Enabled = True
        txtPassword.Enabled = True
        cboDomain.Enabled = True
        txtPassword.Text = ""
        'NOTE: DO NOT USE CONTROL ARRAYS FOR ASSIGNVENT OF ARRAYS AS ValueChanged event is fired everytime you try to change the bmp

        'GalraNo
        If mbAllowPIN And mbAuthMode = AuthenticationMode.GalraNoClientDb Then
            ' The keypad layout is used only when PIN entry is allowed and the mode is the client
            ' database; every digit button gets the same regular and hover bitmaps and differs
            ' only by its text.
            img0Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Reg)
            img0Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Hover)
            img1Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Reg)
            img1Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Hover)
            img2Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Reg)
            img2Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Hover)
            img3Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Reg)
            img3Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Hover)
            img4Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Reg)
            img4Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Hover)
            img5Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Reg)
            img5Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Hover)
            img6Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Reg)
            img6Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Hover)
            img7Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Reg)
            img7Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Hover)
            img8Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Reg)
            img8Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Hover)
            img9Reg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Reg)
            img9Reg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Hover)
            img0Reg.Text = "0"
            img1Reg.Text = "1"
            img2Reg.Text = "2"
            img3Reg.Text = "3"
            img4Reg.Text = "4"
            img5Reg.Text = "5"
            img6Reg.Text = "6"
            img7Reg.Text = "7"
            img8Reg.Text = "8"
            img9Reg.Text = "9"
            ' The erase and back keys reuse the keypad bitmaps; erase gets its own bold font for
            ' "C", and back gets an extra foreground image instead of text.
            imgEraseReg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Reg)
            imgEraseReg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Hover)
            imgEraseReg.Text = "C"
            imgEraseReg.Font = New Font("Arial", 14, FontStyle.Bold)
            imgBackReg.ImageForeground = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg127over)
            imgBackReg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Reg)
            imgBackReg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImg126Hover)
            ' mbBypassEntPract selects the background variant without the practice area, in both
            ' layouts.
            If mbBypassEntPract Then
                pnlBG.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpGalraNoPinNoPractice)
            Else
                pnlBG.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpGalraNoPin)
            End If

            ' The client database mode has no domain, so the PIN box replaces the domain box.
            txtPIN.Visible = True
            cboDomain.Visible = False

            'load the numeric key pad
            img0Reg.Visible = True
            img1Reg.Visible = True
            img2Reg.Visible = True
            img3Reg.Visible = True
            img4Reg.Visible = True
            img5Reg.Visible = True
            img6Reg.Visible = True
            img7Reg.Visible = True
            img8Reg.Visible = True
            img9Reg.Visible = True
            imgEraseReg.Visible = True
            imgBackReg.Visible = True
        Else
            ' In the field layout every keypad button is hidden, so switching away from PIN mode
            ' leaves none of them visible.
            img0Reg.Visible = False
            img1Reg.Visible = False
            img2Reg.Visible = False
            img3Reg.Visible = False
            img4Reg.Visible = False
            img5Reg.Visible = False
            img6Reg.Visible = False
            img7Reg.Visible = False
            img8Reg.Visible = False
            img9Reg.Visible = False
            imgEraseReg.Visible = False
            imgBackReg.Visible = False

            ' The domain list is rebuilt for Active Directory and Windows integrated on each call,
            ' and hidden for the client database.
            If Not mbAuthMode = AuthenticationMode.GalraNoClientDb Then
                PopulateDomainList()
                cboDomain.Visible = True
            Else
                cboDomain.Visible = False
            End If

            txtPIN.Visible = False
            ' fraBio is hidden only here; the keypad branch leaves its visibility as it was.
            fraBio.Visible = False

            ' The background comes from a two-by-two choice, for example bypass set with Active
            ' Directory gives bmpGalraNoNoPractice, and bypass clear with the client database
            ' gives bmpGalraNoNoDLL.
            If mbBypassEntPract Then
                If Not mbAuthMode = AuthenticationMode.GalraNoClientDb Then
                    pnlBG.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpGalraNoNoPractice)
                Else
                    pnlBG.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpGalraNoNoPracticeNoDll)
                End If
            Else
                If Not mbAuthMode = AuthenticationMode.GalraNoClientDb Then
                    pnlBG.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpGalraNo)
                Else
                    pnlBG.BackgroundImage = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpGalraNoNoDLL)
                End If
            End If

        End If
        ' The close button's images are set in every mode.
        imgCloseReg.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImgExitReg)
        imgCloseReg.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.bmpButtonImgExitHover)

    End Sub

    ''' <summary>
    ''' Populate the list of available domains
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PopulateDomainList()
        Dim sSQL As String = String.Empty

        ' Clearing first keeps repeated mode switches from adding the same domains again.
        cboDomain.Items.Clear()

        ' For Active Directory the choices are the distinct LDAP_Domain values stored for users,
        ' with blank or whitespace-only values skipped after trimming; no item is preselected.
        If mbAuthMode = AuthenticationMode.ActiveDirectory Then
            Dim params As List(Of SmartParam)

            params = New List(Of SmartParam)()

            sSQL = "SELECT DISTINCT LDAP_Domain FROM user_mstr ORDER BY LDAP_Domain"

            Using db = UserSecurityDBClient.GetDatabaseClient()
                Using rdr As New SmartDataReader(sSQL, db, params.ToArray)
                    While rdr.Read()
                        If rdr("LDAP_Domain").GetString().Trim().Length > 0 Then
                            cboDomain.Items.Add(rdr("LDAP_Domain").GetString().Trim())
                        End If
                    End While
                End Using
            End Using
        Else
            ' Reached from LoadImages only in Windows integrated mode: the machine's domain, the
            ' Windows user name and a fixed mask are filled in and locked, so the logon uses the
            ' current Windows session as it stands.
            Dim ndx As Integer = cboDomain.Items.Add(System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().DomainName)
            cboDomain.SelectedIndex = ndx

            txtUserName.Text = Environment.UserName
            txtPassword.Text = "*****"

            cboDomain.Enabled = False
            txtUserName.Enabled = False
            txtPassword.Enabled = False
        End If
    End Sub
    ''' <summary>
    '''  Populates the list of available authentication modes
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PopulateAuthModeList()
        ' Items are added in the order Windows integrated, Active Directory, client database, and
        ' the client database option is always present.
        If mbAllowWIAuth Then
            cboAuthMode.Items.Add(AUTH_OPTION_WINDOWS_INTEGRATED)
        End If

        If mbAllowADAuth Then
            cboAuthMode.Items.Add(AUTH_OPTION_ACTIVE_DIRECTORY)
        End If

        cboAuthMode.Items.Add(AUTH_OPTION_GALRANO_CLIENT_DB)

        ' Setting SelectedItem raises cboAuthMode_SelectedIndexChanged, which changes nothing
        ' while mbLoading is True.
        If mbAuthMode = AuthenticationMode.WindowsIntegrated Then
            cboAuthMode.SelectedItem = AUTH_OPTION_WINDOWS_INTEGRATED
        ElseIf mbAuthMode = AuthenticationMode.ActiveDirectory Then
            cboAuthMode.SelectedItem = AUTH_OPTION_ACTIVE_DIRECTORY
        Else
            cboAuthMode.SelectedItem = AUTH_OPTION_GALRANO_CLIENT_DB
        End If
    End Sub

    ''' <summary>
    ''' Hides the base ShowDialog and returns no DialogResult, so the logon outcome is read through
    ''' ValidUser after the dialog closes.
    ''' </summary>
    Public Shadows Sub ShowDialog()
        MyBase.ShowDialog()
    End Sub

    ''' <summary>
    ''' Has the EventHandler signature, so it can be attached to any event to bring this form to the
    ''' front.
    ''' </summary>
    Public Sub DoActivate(ByVal sender As Object, ByVal args As EventArgs)
        Me.Activate()
    End Sub

    ''' <summary>
    ''' Within this file it becomes True only on a successful fingerprint result, and the exit
    ''' button sets it to False.
    ''' </summary>
    Public Property ValidUser() As Boolean
        Get
            Return mbValidUser
        End Get
        Set(ByVal Value As Boolean)
            mbValidUser = Value
        End Set
    End Property
    ''' <summary>
    ''' A result of 0 accepts the user, unloads the reader and closes the form; any other code shows
    ''' a message and re-arms both the fingerprint and login controls so the user can retry.
    ''' </summary>
    Private Sub BioAuth1_OnUserAuthenticated(ByVal eventSender As System.Object, ByVal eventArgs As AxBIOAUTHLib._DBioAuthEvents_OnUserAuthenticatedEvent) Handles BioAuth1.OnUserAuthenticated
        Dim strMsg As String = String.Empty
        Try

            If eventArgs.lResult = 0 Then
                mbValidUser = True
                ToggleLogin(True)
                BioAuth1.Unload()
                Me.Close()
            Else
                ' Codes -11, -32, -51 and -72 get specific messages, and every other nonzero code
                ' falls through to the generic denial, so a message is always set on this branch.
                If eventArgs.lResult = -11 Then ' ABORTED
                    strMsg = "Fingerprint scan has been aborted."
                ElseIf eventArgs.lResult = -32 Then ' No enrollment information for the specific user
                    strMsg = "No fingerprint enrollment information exist for the current user." & vbNewLine & "Please contact the system administrator to enroll user fingerprints."
                ElseIf eventArgs.lResult = -51 Then
                    strMsg = "User fingerprint cache information could not be found." & vbNewLine & "Cache file may have expired or been deleted." & vbNewLine & vbNewLine & "Please reconnect the fingerprint scan device to your system to renew your cache."
                ElseIf eventArgs.lResult = -72 Then
                    strMsg = "User fingerprint cache information has expired." & vbNewLine & "Please reconnect the fingerprint scan device to your system to renew your cache."
                ElseIf eventArgs.lResult <> 0 Then
                    strMsg = "Access Denied via Fingerprint Authentication"
                End If
                If Len(strMsg) > 0 Then
                    MsgBox(strMsg, MsgBoxStyle.Exclamation, "Login Failed")
                End If
                ' The white colour is passed as its OLE colour value converted to a string.
                ToggleBiometric(True, ColorTranslator.ToOle(Color.White).ToString())
                ToggleLogin(True)
                mbValidUser = False
            End If
        Finally
            ' Restores the cursor on both branches, even when Unload or Close throws.
            Cursor.Current = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Marks the logon as failed before closing, so a cancelled dialog never reports a valid user.
    ''' </summary>
    Private Sub btnExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnExit.Click
        mbValidUser = False
        Me.Close()
    End Sub

    Private Sub cboEnterprise_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEnterprise.SelectedIndexChanged

        ' A new enterprise invalidates the practice list, so it is refilled and the practice box
        ' unlocked.
        FillPracticeInfo("")
        cboPractice.Enabled = True

    End Sub
    Private Sub cboAuthMode_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAuthMode.SelectedIndexChanged
        ' mbLoading suppresses this handler while the form fills the combo during start-up, so
        ' only user changes rebuild the layout.
        If Not mbLoading Then
            If cboAuthMode.SelectedItem = AUTH_OPTION_WINDOWS_INTEGRATED Then
                mbAuthMode = AuthenticationMode.WindowsIntegrated
            ElseIf cboAuthMode.SelectedItem = AUTH_OPTION_ACTIVE_DIRECTORY Then
                mbAuthMode = AuthenticationMode.ActiveDirectory
            Else
                mbAuthMode = AuthenticationMode.GalraNoClientDb
            End If

            ' The form is hidden while LoadImages switches layouts and PositionImages places them,
            ' so intermediate states are not drawn.
            Me.Visible = False

            LoadImages()
            PositionImages()

            Me.Visible = True

            If mbAuthMode = AuthenticationMode.WindowsIntegrated Then
                ' Writes the machine's domain into the domain box's edit text after the rebuild.
                cboDomain.SelectedText = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().DomainName
            End If

        End If
    End Sub

    Private Sub SetAllowWIAAuthPref()
        ' mbAuthMode is switched to Windows integrated only for the preference and LDAP lookups
        ' below and restored at the end; if one of those calls throws, the temporary mode remains.
        Dim sAuthMode As AuthenticationMode = mbAuthMode
        mbAuthMode = AuthenticationMode.WindowsIntegrated

        ' Preference 1721 with no user gives the default: "1" allows Windows integrated logon, and
        ' any other value denies it.
        If GetPreferenceValue(1721, "") = "1" Then
            mbAllowWIAuth = True
        Else
            mbAllowWIAuth = False
        End If

        Dim DomainName As String = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().DomainName
        Dim UserName As String = Environment.UserName
        Dim userID As String = GetLDAPUser(DomainName, UserName, "", True)
        Dim sPref As String

        ' A per-user value of "1" or "0" overrides the default and any other value keeps it; for
        ' example default "0" with user "1" allows, default "1" with user "" allows. When no LDAP
        ' user is found for the Windows account, the mode is denied regardless.
        If Not String.IsNullOrEmpty(userID) Then
            sPref = GetPreferenceValue(1721, userID)
            If sPref = "1" Then
                mbAllowWIAuth = True
            ElseIf sPref = "0" Then
                mbAllowWIAuth = False
            End If
        Else
            mbAllowWIAuth = False
        End If

        ' Preference 1722 names a group; when it is empty or "NULL" there is no restriction,
        ' otherwise this computer must belong to that group.
        If mbAllowWIAuth Then
            sPref = GetPreferenceValue(1722, "")

            If Not String.IsNullOrEmpty(sPref) AndAlso sPref <> "NULL" Then
                If Not IsComputerInGroup(sPref) Then
                    mbAllowWIAuth = False
                End If
            End If
        End If

        mbAuthMode = sAuthMode
    End Sub

    ''' <summary>
    ''' Binds to the machine's domain with the proxy account when GetProxyAccount returns True,
    ''' otherwise with the current credentials. It then looks up this computer by name and checks
    ''' its direct group memberships by name.
    ''' </summary>
    Private Function IsComputerInGroup(ByVal sGroupName As String) As Boolean
        Dim sDomainName As String = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().DomainName
        Dim sComputerName As String = Environment.MachineName
        Dim sADUser As String = String.Empty
        Dim sADUserPWD As String = String.Empty

        Try
            'Create domain context
            Dim lclDomainContext As PrincipalContext

            If GetProxyAccount(sDomainName, sADUser, sADUserPWD) Then
                lclDomainContext = New PrincipalContext(ContextType.Domain, sDomainName, Nothing, ContextOptions.Negotiate, sADUser, sADUserPWD)
            Else
                lclDomainContext = New PrincipalContext(ContextType.Domain, sDomainName)
            End If
            Using lclDomainContext

            '******************************************************************************
            'query AD for the computer object
            ' Specifiy the type of object to query for - a computer object in this case
            Dim lclComputer As New ComputerPrincipal(lclDomainContext)
            'Computer object name to search for. This can be a wildcard search
            lclComputer.Name = sComputerName

            'Create the principalsearcher object
            Using searcher As New PrincipalSearcher()
            ' Search for the computer in the directory
            searcher.QueryFilter = lclComputer
            ' Get the results of the search
            Using results As PrincipalSearchResult(Of Principal) = searcher.FindAll()

            ' Groups are checked only when exactly one computer matches; zero or several matches
            ' give False.
            If results.Count = 1 Then
                'There should only be one computer returned by our search
                Dim foundComputer As ComputerPrincipal = CType(results.First(), ComputerPrincipal)

                Using groups As PrincipalSearchResult(Of Principal) = foundComputer.GetGroups()

                For Each lclGroup As GroupPrincipal In groups
                    If lclGroup.Name = sGroupName Then
                        ' Returning from inside the Using blocks still disposes the results and
                        ' the domain context.
                        Return True
                    End If
                Next
                End Using
            End If
            End Using
            End Using
            End Using
        Catch ex As Exception
        End Try

        ' Also reached when any exception is caught above, so a directory that cannot be contacted
        ' counts as the computer not being in the group.
        Return False  'We did not find the computer
    End Function


End Class
