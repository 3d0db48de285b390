' Lets an administrator pick an LDAP domain, check a proxy account's username and password against
' that domain, and store the account as a row in user_mstr. On load the form fills the domain,
' enterprise, practice and criteria lists and reads any proxy username already saved for the
' current domain. Saving first validates the account through AccountManagement, then binds with
' the typed password, encrypts the password with a salted prefix, and updates or inserts the row
' through SQL("UPDATE"). Edit, Save and Cancel switch between a domain-selection mode and an
' account-editing mode, and SetControls enables the matching controls. The user mapping button
' hands the chosen domain, enterprise and practice to frmLDAPBulkMap.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.CommonDialog
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports System.DirectoryServices.AccountManagement
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Playbook
Imports Microsoft.Win32
Imports System.ServiceModel
Imports System.Security.Cryptography
Imports System.IO.File
Imports GalraNo.Core.Cryptography

Friend Class frmLDAPSetup
    Inherits NGEPMBaseForm
    Private msLDAPGUID As String
    ''' <summary>
    ''' Next user_id for a new proxy row, filled by cmdSave_Click from GetNewUserID just before
    ''' SQL("UPDATE") reads it.
    ''' </summary>
    Private msNewUserID As String
    ''' <summary>
    ''' Salted, encrypted password produced in cmdSave_Click; SQL("UPDATE") writes it into the
    ''' LDAP_distinguished_name column.
    ''' </summary>
    Private msEncryptedPwd As String
    Private Const _sAES128 As String = "AES128-"
    ''' <summary>
    ''' Domain whose proxy row was last loaded; cmbDomain_LostFocus compares against it so a reload
    ''' happens only when the domain text really changes.
    ''' </summary>
    Private msCurrentDomain As String = String.Empty
    Private mcTrans As New MITAREXTransType
    ''' <summary>
    ''' Fifteen slots (0 to 14) passed with every DBTransSingle call; slot 0 holds the combo being
    ''' filled and slots 1 and 2 the controls for a LOAD.
    ''' </summary>
    Private moTrans(14) As Object
    Private meMode As FormModes
    Private meEditMode As EditModes

    Private msUserID As String = String.Empty, msPracticeID As String = String.Empty, msEnterpriseID As String = String.Empty
    Private miStatus As Short
    Private mbPracticeMode As Boolean
    Dim mbDirty As Boolean
    ''' <summary>
    ''' While True, domain combo events do not trigger SQL("LOAD"), so text set by code does not
    ''' re-query or clear the password box.
    ''' </summary>
    Dim mbLoad As Boolean
    Dim mbRowInserted As Boolean
    ''' <summary>
    ''' Set by the SQL error handler; cmdSave_Click clears it before SQL("UPDATE") and reports
    ''' success only if it stays False.
    ''' </summary>
    Dim mbSQLFailed As Boolean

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
            Return mbDirty
        End Get
        Set(ByVal Value As Boolean)
            mbDirty = Value
        End Set
    End Property

    ''' <summary>
    ''' The shared services are stored on the base-class fields here, before Load runs, because
    ''' every population and SQL routine depends on them.
    ''' </summary>
    Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook, ByVal oEventSettings As MITAREXEventSettings)
        MyBase.New()
        Call InitializeComponent()
        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
        mcEventSettings = oEventSettings
    End Sub
    Private Sub frmLDAPSetup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
        ' The status message stays on loading until all lists and the saved proxy row are read.
        mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusLoading, Nothing) 'prevent any user activity until loading done

        'Load setup
        Call SetTabOrder()
        Call mcMisc.SetFormDefaults(Me, True)

        InitForm()

        ' Raised before the domain combo is filled and its text set, so those changes do not fire
        ' the reload handler early.
        mbLoad = True

        mbRowInserted = True
        PopulateDomainList()
        ' Defaults to the domain this machine belongs to, which may or may not appear among the
        ' domains already stored.
        cmbDomain.Text = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties.DomainName
        ' Recorded now so the first focus loss does not reload a domain that SQL("LOAD") below has
        ' just read.
        msCurrentDomain = cmbDomain.Text
        PopulateEnterprise()
        PopulatePractice()
        PopulateCriteria()
        SQL("LOAD")
        mbDirty = False
        mbLoad = False
        miStatus = 0

        mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusReady, Nothing) 'allow user activity since loading done
        Cursor.Current = Cursors.Default

        ' Runs last because InitForm has by now set the edit mode it depends on.
        SetControls()
    End Sub

    ''' <summary>
    ''' The two modes are exact opposites: choosing a domain leaves only the domain combo and Edit
    ''' live, while editing an account enables Save, Cancel and both credential boxes.
    ''' </summary>
    Private Sub SetControls()
        If meEditMode = EditModes.modeSelectDomain Then
            cmbDomain.Enabled = True
            cmdEdit.Enabled = True
            cmdSave.Enabled = False
            cmdCancel.Enabled = False
            txtUsername.Enabled = False
            txtPassword.Enabled = False
        Else
            cmbDomain.Enabled = False
            cmdEdit.Enabled = False
            cmdSave.Enabled = True
            cmdCancel.Enabled = True
            txtUsername.Enabled = True
            txtPassword.Enabled = True
        End If

    End Sub

    Private Sub SetTabOrder()
    End Sub

    Public Sub Go()
        ' Shown modally, so Go returns only after the form closes.
        ShowDialog()
    End Sub

    ''' <summary>
    ''' "LOAD" reads the proxy username for the current domain; "UPDATE" looks for an existing proxy
    ''' row and then updates it or inserts a new one. Any other activity does nothing. Errors go to
    ''' ErrorHandler, which sets mbSQLFailed for the caller to test.
    ''' </summary>
    Private Sub SQL(ByVal sActivity As String)
        Dim iRow As Short
        Dim hTransactionTS(3) As MITAREXTransTSType

        On Error GoTo ErrorHandler
        Cursor.Current = Cursors.WaitCursor

        Select Case sActivity
            Case "LOAD"
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "user_mstr u"
                    .Columns = "ldap_domain, ldap_username"
                    ' Proxy rows are those with user_id below -999, the range GetNewUserID hands
                    ' out. Single quotes in the domain are doubled so they stay inside the
                    ' literal.
                    .Where = "where ldap_domain = '" & Strings.Replace(cmbDomain.Text, "'", "''") & "' and user_id < -999"
                End With
                moTrans(1) = cmbDomain
                moTrans(2) = txtUsername
                iRow = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                ' No proxy row for this domain leaves no username to show.
                If mcTrans.Rows = 0 Then
                    txtUsername.Text = ""
                End If
                ' The password is never read back from the database, so after every load the box
                ' is emptied and must be typed again to save.
                txtPassword.Text = String.Empty
            Case "UPDATE"
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "user_mstr u"
                    ' Read into Vars rather than controls, so the form keeps what the user typed
                    ' while the code checks whether a row exists.
                    .VarColumns = "ldap_domain, ldap_username"
                    .Where = "where ldap_domain = '" & Strings.Replace(cmbDomain.Text, "'", "''") & "' and user_id < -999"
                End With
                iRow = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                ' A non-empty first value means a proxy row already exists for the domain, so it
                ' is updated; otherwise a new row is inserted.
                If Len(mcTrans.Vars(1)) Then
                    With mcTrans
                        .Init()
                        .Trans = "UPDATE"
                        .Table = "user_mstr"
                        .Columns = ""
                        .Vars(1) = cmbDomain.Text
                        .Vars(2) = txtUsername.Text
                        .Vars(3) = msLDAPGUID
                        .Vars(4) = msEncryptedPwd
                        ' The four Vars line up in order with these four columns, so the encrypted
                        ' password lands in LDAP_distinguished_name.
                        .VarColumns = "LDAP_domain, LDAP_username, LDAP_GUID, LDAP_distinguished_name"
                        .Where = "where LDAP_domain = '" & Strings.Replace(cmbDomain.Text, "'", "''") & "' and user_id < -999"
                        .Signature = SignatureFormat.mmSigPartial

                    End With
                    iRow = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                Else

                    'Add LDAP Bot
                    With mcTrans
                        .Init()
                        .Trans = "INSERT"
                        .Table = "user_mstr"
                        .Columns = ""
                        .Vars(1) = cmbDomain.Text
                        .Vars(2) = txtUsername.Text
                        .Vars(3) = msLDAPGUID
                        .Vars(4) = msEncryptedPwd
                        .Vars(5) = msNewUserID
                        ' With msNewUserID -1000 the row gets login_id "LDAP_Proxy_-1000" and
                        ' last_name "Proxy_-1000".
                        .Vars(6) = "LDAP_Proxy_" & .Vars(5)
                        .Vars(7) = "LDAP"
                        .Vars(8) = "Proxy_" & .Vars(5)
                        .Vars(9) = "00000"
                        .Vars(10) = "0000"

                        .VarColumns = "LDAP_domain, LDAP_username, LDAP_GUID, LDAP_distinguished_name, user_id, login_id, first_name, last_name, enterprise_id, practice_id"
                        .Signature = SignatureFormat.mmSigFull
                    End With
                    iRow = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                End If
        End Select

        Cursor.Current = Cursors.Default
        Exit Sub
ErrorHandler:
        mbSQLFailed = True
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "SQL")
    End Sub

    Private Function GetNewUserID() As String
        Dim iRow As Short

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "user_mstr u"
            ' Allocates downward below the existing proxy ids: if the smallest user_id is -1003
            ' the result is -1004, and if no user_id is below -999 it is -1000.
            .VarColumns = "(CASE when (MIN(user_id) < -999) THEN MIN(user_id)-1 ELSE -1000 END) AS user_id"

        End With
        iRow = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
        GetNewUserID = mcTrans.Vars(1)
    End Function

    ''' <summary>
    ''' Adds the domain's maximum password age to the time the password was last set;
    ''' DateTime.MaxValue means no expiry, either because the password was never set or because the
    ''' domain sets no limit. The WinNT entry is opened with the credentials typed on the form.
    ''' </summary>
    Private Function GetPasswordExpiry(ByVal oUser As UserPrincipal) As DateTime
        ' The WinNT provider reports the domain's MaxPasswordAge in seconds; 0 or less sets no maximum.
        If Not oUser.LastPasswordSet.HasValue Then Return DateTime.MaxValue
        Using oEntry As New DirectoryServices.DirectoryEntry("WinNT://" & cmbDomain.Text, cmbDomain.Text & "\" & txtUsername.Text, txtPassword.Text)
            Dim lMaxAge As Long = CLng(oEntry.InvokeGet("MaxPasswordAge"))
            If lMaxAge <= 0 Then Return DateTime.MaxValue
            Return oUser.LastPasswordSet.Value.AddSeconds(lMaxAge)
        End Using
    End Function

    Private Sub frmLDAPSetup_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The event's Cancel is copied to a local and written back in Finally, so every Exit Sub
        ' path still applies the decision.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim iAnswer As Short
        Try
            'Save changes?
            If mbDirty Then
                iAnswer = mcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "")
                If iAnswer = MsgBoxResult.Cancel Then
                    ' Keeps the form open; the status becomes 3006 unless it already holds 3011.
                    Cancel = True
                    If miStatus <> 3011 Then
                        miStatus = 3006
                    End If
                    Exit Sub
                ElseIf iAnswer = MsgBoxResult.No Then
                    ' A No answer lets the form close without saving.
                    Exit Sub
                Else
                    ' For any other answer the form stays open while changes remain unsaved.
                    If mbDirty Then
                        Cancel = True
                        Exit Sub
                    End If
                End If
            End If

        Catch ex As System.Exception
            Throw ex
        Finally
            eventArgs.Cancel = Cancel
        End Try
    End Sub

    Private Sub InitForm()
        txtPassword.UseSystemPasswordChar = True
        ' Every opening starts in domain-selection mode with the password masked.
        meEditMode = EditModes.modeSelectDomain
    End Sub

    Private Sub PopulateDomainList()
        Dim iRows As Short
        Dim arrValues(,) As String = Nothing
        Dim iCols As Short
        Dim iRow As Short
        Dim oopt As String

        With mcTrans
            .Init()
            .Trans = "select distinct"
            .Table = "user_mstr u"
            .Columns = "LDAP_Domain"
            .OrderBy = "Order By LDAP_Domain"
        End With
        moTrans(0) = cmbDomain
        iRows = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, arrValues, iCols, iRow, Nothing))
        ' For Each walks every cell of the two-dimensional result; null or empty values are
        ' skipped so no blank domain is offered.
        For Each oopt In arrValues
            If Not String.IsNullOrEmpty(oopt) Then
                cmbDomain.Items.Add(oopt)
            End If
        Next
    End Sub

    Private Sub PopulateEnterprise()
        Dim iRows As Short
        Dim arrValues(,) As String = Nothing
        Dim iCols As Short
        Dim iRow As Short
        Dim oopt As String

        With mcTrans
            .Init()
            .Trans = "select distinct"
            .Table = "enterprise"
            .Columns = "enterprise_name"
            ' Only enterprises not marked deleted are listed.
            .Where = "WHERE delete_ind = 'N' "
            .OrderBy = "Order By enterprise_name"
        End With
        moTrans(0) = cboEnterprise
        iRows = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, arrValues, iCols, iRow, Nothing))
        For Each oopt In arrValues
            If Not String.IsNullOrEmpty(oopt) Then
                cboEnterprise.Items.Add(oopt)
            End If
        Next
    End Sub

    Private Sub PopulatePractice()
        Dim iRows As Short
        Dim arrValues(,) As String = Nothing
        Dim iCols As Short
        Dim iRow As Short
        Dim oopt As String
        Dim enterprise As String = cboEnterprise.Text

        ' Cleared first so switching enterprises replaces the practice list instead of adding to
        ' it; with no enterprise chosen the list stays empty.
        cboPractice.Items.Clear()

        If Not String.IsNullOrEmpty(enterprise) Then
            With mcTrans
                .Init()
                .Trans = "select distinct"
                .Table = "practice p, enterprise e"
                .Columns = "p.practice_name"
                ' Joins practice to enterprise by id and matches the chosen name, skipping deleted
                ' rows on either side; quotes in the name are doubled.
                .Where = "WHERE p.delete_ind = 'N' and e.delete_ind = 'N' and p.enterprise_id = e.enterprise_id and e.enterprise_name='" & Strings.Replace(enterprise, "'", "''") & "' "
                .OrderBy = "Order By p.practice_name"
            End With
            moTrans(0) = cboEnterprise
            iRows = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, arrValues, iCols, iRow, Nothing))
            For Each oopt In arrValues
                If Not String.IsNullOrEmpty(oopt) Then
                    cboPractice.Items.Add(oopt)
                End If
            Next
        End If


    End Sub

    Private Sub PopulateCriteria()
        ' Username is the only criterion offered, and cmdUserMapping_Click passes it as a fixed
        ' value.
        cboCriteria.Items.Add(SystemFormsLDAPBulkMapMode.Username.ToString)
    End Sub

    ''' <summary>
    ''' Validation runs in two steps whose errors add up in errorMsg: an AccountManagement lookup of
    ''' the account's state, then a bind with the typed password. Only if both succeed is the
    ''' password encrypted and the row saved.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click

        Dim success As Boolean = True
        Dim errorMsg As String = String.Empty
        Dim message As String = String.Empty
        Dim userPrinciple As UserPrincipal = Nothing
        Dim username As String = String.Empty
        Dim domainArray As String()
        Dim userSearch As PrincipalSearcher
        Dim users As PrincipalSearchResult(Of [Principal])
        Dim theuser As UserPrincipal
        Dim dc As String
        Dim timespan As TimeSpan
        Dim oPrincipalContext As PrincipalContext = Nothing

        Try
            ' Builds the search root from the domain parts, so "a.b.c" becomes "dc=a,dc=b,dc=c"
            ' once the trailing comma is dropped.
            domainArray = cmbDomain.Text.Split(".")
            Dim sPath As String = String.Empty
            For Each dc In domainArray
                sPath = sPath & "dc=" & dc & ","
            Next
            sPath = sPath.Substring(0, sPath.Length - 1)
            oPrincipalContext = New PrincipalContext(ContextType.Domain, cmbDomain.Text, sPath)
            theuser = New UserPrincipal(oPrincipalContext)
            theuser.SamAccountName = txtUsername.Text
            userSearch = New PrincipalSearcher
            ' Using a UserPrincipal with only SamAccountName set as the filter matches accounts by
            ' that name alone.
            userSearch.QueryFilter = theuser
            users = userSearch.FindAll
            ' Exactly one match is needed; none or several both stop the save.
            If users.Count = 0 Then
                errorMsg = String.Concat(errorMsg, "Username not found.", Environment.NewLine)
                success = False
            ElseIf users.Count > 1 Then
                errorMsg = String.Concat(errorMsg, "Username not unique.", Environment.NewLine)
                success = False
            Else
                userPrinciple = users.First

                If userPrinciple.Enabled = False Then
                    errorMsg = String.Concat(errorMsg, "The account is disabled.", Environment.NewLine)
                    success = False
                ElseIf userPrinciple.IsAccountLockedOut Then
                    errorMsg = String.Concat(errorMsg, "The account is locked.", Environment.NewLine)
                    success = False
                Else
                    If userPrinciple.AccountExpirationDate.HasValue Then
                        If userPrinciple.AccountExpirationDate < DateTime.Now Then
                            errorMsg = String.Concat(errorMsg, "The account has expired.", Environment.NewLine)
                            success = False
                        Else
                            timespan = userPrinciple.AccountExpirationDate - DateTime.Now
                            ' Ten days or fewer only adds a warning and leaves success unchanged;
                            ' errorMsg is shown only when success is False, so such warnings
                            ' appear alongside a failure.
                            If timespan.Days <= 10 Then
                                errorMsg = errorMsg & "The account will expire in " & timespan.Days & " days." & Environment.NewLine
                            End If
                        End If
                    End If
                    If Not userPrinciple.PasswordNeverExpires Then
                        Dim passwordExpiry As DateTime = GetPasswordExpiry(userPrinciple)
                        If passwordExpiry < DateTime.Now Then
                            errorMsg = String.Concat(errorMsg, "The account password has expired.", Environment.NewLine)
                            success = False
                        ElseIf passwordExpiry <> DateTime.MaxValue Then
                            timespan = passwordExpiry - DateTime.Now
                            If timespan.Days <= 10 Then
                                errorMsg = errorMsg & "The account password will expire in " & timespan.Days & "days." & Environment.NewLine
                            End If
                        End If
                    End If
                End If
            End If

            If success Then
                'set domain and username from UserPrincipalName - since the username/domain entered by user may not be correct
                username = userPrinciple.UserPrincipalName
                If username <> Nothing Then
                    ' A principal name such as "user@dom" splits into "user" in message and "dom"
                    ' in username, which later replace the typed username and domain.
                    message = username.Substring(0, username.IndexOf("@"))
                    username = username.Substring((username.IndexOf("@")) + 1) 'Domain
                Else
                    message = txtUsername.Text
                    username = cmbDomain.Text
                End If
            End If

        Catch ex As Exception
            success = False
            errorMsg = String.Concat(errorMsg, "Error authenticating user. ", ex.Message, Environment.NewLine)
        Finally
            If userPrinciple IsNot Nothing Then userPrinciple.Dispose()
            If users IsNot Nothing Then users.Dispose()
            If userSearch IsNot Nothing Then userSearch.Dispose()
            If theuser IsNot Nothing Then theuser.Dispose()
            If oPrincipalContext IsNot Nothing Then oPrincipalContext.Dispose()
        End Try

        Try
            ' Uses the typed credentials with secure authentication; this runs even if the lookup
            ' above failed, so both sets of errors can appear together.
            Using entry As New DirectoryServices.DirectoryEntry("LDAP://" & cmbDomain.Text, cmbDomain.Text & "\" & txtUsername.Text, txtPassword.Text, DirectoryServices.AuthenticationTypes.Secure)
                ' Reading NativeObject forces the bind, so bad credentials raise here and are
                ' caught below.
                Dim nativeObject As Object = entry.NativeObject
                'the bind worked, so the password is correct!
            End Using
        Catch ex As Exception
            success = False
            errorMsg = String.Concat(errorMsg, "Error authenticating user. ", ex.Message, Environment.NewLine)
        End Try



        If success Then
            ' Suppresses the domain combo handler, which would otherwise reload the row and clear
            ' the password before it is encrypted.
            mbLoad = True
            cmbDomain.Text = username
            txtUsername.Text = message
            msCurrentDomain = cmbDomain.Text
            mbLoad = False
            ' Salted with the principal's username, so the stored value depends on the account
            ' name as well as the password.
            msEncryptedPwd = GetEncryptedValue(txtPassword.Text, message)
            msNewUserID = GetNewUserID()
            ' Cleared first so only a failure during this SQL call stops the success message.
            mbSQLFailed = False
            SQL("UPDATE")
            If Not mbSQLFailed Then
                MessageBox.Show("LDAP Proxy Account seccussfully updated!")
                meEditMode = EditModes.modeSelectDomain
                SetControls()
            End If
        Else
            MessageBox.Show(errorMsg)
        End If

    End Sub

    Private Function GetEncryptedValue(sPlainText As String, sUsername As String) As String
        Dim sReturn As String = ""

        ' Empty input gives an empty result, which is stored as the encrypted password.
        If sPlainText = Nothing Or sPlainText.Length <= 0 Then
            sReturn = ""
        Else
            Dim sPWMod1 As String = String.Empty

            sPWMod1 = NGEncrypt.EncryptAES(AddAESSalt(sPlainText, sUsername), NGEncrypt.sNG_USER_KEY)
            sReturn = sPWMod1
        End If

        Return sReturn
    End Function

    Private Function AddAESSalt(sClearText As String, sUsername As String) As String
        Dim sReturn As String
        ' Prefixes the seconds of the current time, the algorithm tag and the username; at
        ' 14:05:07 with user "u" and text "abc" this gives "07-AES128--u-abc", the double hyphen
        ' coming from the tag's own trailing hyphen.
        sReturn = String.Format("{0:ss}-{1}-{2}-{3}", DateTime.Now, _sAES128, sUsername, sClearText)
        Return sReturn
    End Function

    ''' <summary>
    ''' Handles both a list selection and leaving the box, so typed domains also trigger a reload;
    ''' the check against msCurrentDomain stops repeat queries.
    ''' </summary>
    Private Sub cmbDomain_LostFocus(sender As Object, e As EventArgs) Handles cmbDomain.SelectedIndexChanged, cmbDomain.LostFocus
        If mbLoad = False Then
            If msCurrentDomain <> cmbDomain.Text Then
                SQL("LOAD")
                msCurrentDomain = cmbDomain.Text
            End If
        End If
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        meEditMode = EditModes.modeSelectDomain
        SetControls()
        ' Reloading drops any unsaved username and clears the password.
        SQL("LOAD")
    End Sub

    Private Sub cmdEdit_Click(sender As Object, e As EventArgs) Handles cmdEdit.Click
        meEditMode = EditModes.modeEditAccount
        SetControls()
    End Sub

    Private Sub cboEnterprise_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboEnterprise.SelectedIndexChanged
        PopulatePractice()
    End Sub

    Private Sub cmdUserMapping_Click(sender As Object, e As EventArgs) Handles cmdUserMapping.Click
        Dim frmMap As frmLDAPBulkMap
        Dim practiceID As String
        Dim criteria As String

        practiceID = cboPractice.Text
        criteria = cboCriteria.Text

        ' Both a practice and a criterion must be chosen before the mapping form opens.
        If String.IsNullOrEmpty(practiceID) Then
            MessageBox.Show("You must select a practice.")
            Exit Sub
        End If

        If String.IsNullOrEmpty(criteria) Then
            MessageBox.Show("You must select from the criteria.")
            Exit Sub
        End If

        frmMap = New frmLDAPBulkMap(mcMisc, mcODBC, mcPlaybook, mcEventSettings)

        With frmMap
            .Domain = cmbDomain.Text
            .Enterprise = cboEnterprise.Text
            .Practice = practiceID
            ' Always Username, the only entry PopulateCriteria adds.
            .Criteria = SystemFormsLDAPBulkMapMode.Username
            .Go()
        End With

    End Sub
    Enum FormModes As Integer
        ngModeNew = 1
        ''' <summary>
        ''' Implicitly 2.
        ''' </summary>
        ngModeOpen
    End Enum

    Enum EditModes As Integer
        modeSelectDomain = 1
        ''' <summary>
        ''' Implicitly 2; SetControls treats every value other than modeSelectDomain as editing.
        ''' </summary>
        modeEditAccount
    End Enum
End Class
