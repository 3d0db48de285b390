' Lets a user search the directory for user accounts and write the chosen account's LDAP identity
' onto one user_mstr row. A caller builds the form with shared services, sets Mode and KeyID, and
' calls Go, which opens it as a dialog. On load, InitForm sets up the result list and the domain
' combo, then SQL("LOAD") fills the search boxes from that user row. cmdSearch_Click fills the
' list from an LDAP query, and OK runs SQL("UPDATE") from the selected row. miStatus, mbDirty and
' mcTrans are shared across these handlers, and the caller reads the outcome through Status.
Imports Epm = GalraNo.Epm
Friend Class frmLDAPLink
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region " Private data "
    ''' <summary>
    ''' Transaction descriptor reused by every SQL activity; each case calls Init first so no
    ''' columns, vars or where clause carry over from the previous call.
    ''' </summary>
    Private mcTrans As New Odbc.MITAREXTransType
    ''' <summary>
    ''' Binding array passed to DBTransSingle; in LOAD, slots 1 to 4 receive the selected columns in
    ''' order, so the slot order must match the Columns string.
    ''' </summary>
    Private moTrans(14) As Object
    '+++VB9 Conversion
    Public Enum FormModes
        ngModeNew = 1
        ngModeOpen = 2
    End Enum
    '---
    Private meMode As FormModes
    Private msKeyID As String = String.Empty
    Private msExtID As String = String.Empty
    Private msExtSysID As String = String.Empty
    Private mlHandle As Int32
    ''' <summary>
    ''' Result code read by the caller: 0 after load, 3011 after a successful OK, and 3006 on cancel
    ''' unless 3011 was already set.
    ''' </summary>
    Private miStatus As Short
    Private mbPracticeMode As Boolean
    ''' <summary>
    ''' Cleared at the end of Load so filling controls there does not count as a change; OK in open
    ''' mode skips saving when False, and FormClosing prompts only when True.
    ''' </summary>
    Private mbDirty As Boolean
    Private mbLoad As Boolean
    ''' <summary>
    ''' Set True in Load; cmdOk_Click closes the form after saving only while this is True.
    ''' </summary>
    Private mbRowInserted As Boolean
    Private msExternalID As String = String.Empty
    Private msSourceTable As String = String.Empty
    Private msSourceColumn As String = String.Empty
    Private msCodeType As String = String.Empty
    Private userFirstName As String = String.Empty
    Private userLastName As String = String.Empty
    Private userLDAPUsername As String = String.Empty
    Private userLDAPDomain As String = String.Empty
#End Region
#Region " Properties "
    Public WriteOnly Property PracticeMode() As Boolean
        Set(ByVal Value As Boolean)
            mbPracticeMode = Value
        End Set
    End Property
    Public Property CodeType() As String
        Get
            Return msCodeType
        End Get
        Set(ByVal Value As String)
            msCodeType = Value
        End Set
    End Property
    Public WriteOnly Property SearchListHandle() As Int32
        Set(ByVal Value As Int32)
            mlHandle = Value
        End Set
    End Property
    Public Property SourceColumn() As String
        Get
            Return msSourceColumn
        End Get
        Set(ByVal Value As String)
            msSourceColumn = Value
        End Set
    End Property
    Public Property SourceTable() As String
        Get
            Return msSourceTable
        End Get
        Set(ByVal Value As String)
            msSourceTable = Value
        End Set
    End Property
    Public Property KeyID() As String
        Get
            Return msKeyID
        End Get
        Set(ByVal Value As String)
            msKeyID = Value
        End Set
    End Property
    Public Property Status() As Short
        Get
            Return miStatus
        End Get
        Set(ByVal Value As Short)
            miStatus = Value
        End Set
    End Property
    Public WriteOnly Property ExtID() As String
        Set(ByVal Value As String)
            msExtID = Value
        End Set
    End Property
    Public WriteOnly Property ExtSysID() As String
        Set(ByVal Value As String)
            msExtSysID = Value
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

#End Region
    ''' <summary>
    ''' Stores the shared services before any handler runs; Load, SQL and the close logic all use
    ''' them, so the form must be built through this constructor.
    ''' </summary>
    Public Sub New(ByVal oMisc As Misc.MITAREXMisc, ByVal oODBC As Odbc.NGEPMCDB, ByVal oPlaybook As Components.Playbook.MITAREXPlayBook, ByVal oEventSettings As EventSettings.MITAREXEventSettings)
        MyBase.new()
        InitializeComponent()

        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
        mcEventSettings = oEventSettings
    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Keeps 3011 if a save already succeeded, so closing afterwards still reports success to
        ' the caller.
        If miStatus <> 3011 Then
            miStatus = 3006
        End If

        Me.Close()

    End Sub
    ''' <summary>
    ''' Delegates to mcMisc.ValidateForm with empty result and message arrays and returns its pass
    ''' flag; bFlag is passed through unchanged, with Load using False and OK using True. The arrays
    ''' are cleared afterwards so no values are kept.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
        '-- Purpose: Ensures that data is within screen standards

        '-- Declare Local Variables
        Dim bPassed As Boolean
        Dim iValue(3) As Object
        Dim bValue(3) As Object
        Dim bResult(2) As Object
        Dim sMessage(2) As Object


        bPassed = mcMisc.ValidateForm(bResult, sMessage, bFlag)

        Array.Clear(bResult, 0, bResult.Length)
        Array.Clear(sMessage, 0, sMessage.Length)

        Return bPassed

    End Function
    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        '-- Ensures data is within standards before saving

        If ValidateData(True) Then

            '-- No changes, just close the form
            If meMode <> FormModes.ngModeNew AndAlso mbDirty = False Then
                cmdCancel_Click(cmdCancel, New System.EventArgs())
                Exit Sub
            End If

            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            ' Both modes send the same UPDATE to the user_mstr row named by KeyID; the mode
            ' otherwise affects only the caption and the load path.
            If meMode = FormModes.ngModeNew Then
                Call SQL("UPDATE")
            Else
                Call SQL("UPDATE")
            End If

            '-- Successful! Close form...
            If mbRowInserted Then
                ' mbDirty is cleared before Close so FormClosing does not ask to save a second
                ' time.
                mbDirty = False
                miStatus = 3011
                Me.Close()
            End If
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

        End If

    End Sub
    Private Sub frmLDAPLink_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        ' Status message calls bracket the load, with one before setup and one at the end.
        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, Nothing)

        SetTabOrder()

        Call mcMisc.SetFormDefaults(Me, True)
        ' InitForm runs before SQL("LOAD") so the domain combo is filled before LOAD writes the
        ' stored domain into it.
        Call InitForm()

        mbLoad = True
        mbRowInserted = True

        '-- Setup the OK and Cancel buttons
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(CType(cmdOK, Object), "")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(CType(cmdCancel, Object), "")

        Call SQL("LOAD")

        '-- Modify existing record MODE
        If meMode = FormModes.ngModeOpen Then
            Me.Text = "Modify External LDAP User"
            SQL("SELECT")

            '-- Add new record MODE
        ElseIf meMode = FormModes.ngModeNew Then
            Me.Text = "Add External LDAP User"
            ClearControls()

        Else    'This should never happen!
            ' Reached when Mode is neither value, for example if Load runs without going through
            ' Go.
            mcMisc.ShowMessageBox("This screen has received incorrect parameters!  Mode = " & meMode, MsgBoxStyle.Exclamation, "")
        End If
        ' Runs validation without the save flag, then resets mbDirty, mbLoad and miStatus, so the
        ' values loaded above count as the starting state.
        Call ValidateData(False)
        mbDirty = False
        mbLoad = False
        miStatus = 0


        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusLoading, Nothing)

        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

    End Sub
    Private Sub SetTabOrder()
        SetToTopTabIndex(CType(cmdCancel, Control))
        SetToTopTabIndex(CType(cmdOK, Control))
    End Sub
    Private Sub ClearControls()

    End Sub
    ''' <summary>
    ''' Entry point for callers. An unset Mode is 0, which fails the first test. In open mode a
    ''' KeyID is required, and in VB comparing a string to Nothing is also True for an empty string,
    ''' so "" is rejected too.
    ''' </summary>
    Public Sub Go()
        If meMode < 1 Then
            mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, "")
        ElseIf meMode = FormModes.ngModeOpen And msKeyID = Nothing Then
            mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, "")
        Else
            ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Runs the database work for one activity named by sActivity; only UPDATE and LOAD have cases,
    ''' and other values just set and reset the cursor. Any runtime error is reported through
    ''' MMErrorMsg, and the routine then exits.
    ''' </summary>
    Private Sub SQL(ByVal sActivity As String)
        '-- Purpose: Take care of all SQL calls
        '**************************************************
        '** Allowable sActivity parameters for this form **
        '-------------------------------------------------
        '   INSERT      Insert new record
        '   UPDATE      Update existing record
        '   LOAD        Load all combos
        '   SELECT      Selects the selected record

        '-- Declare local variables
        Dim oResp(3) As Odbc.MITAREXTransTSType
        '-- End of local variable delcarations
        '-- Error trap
        On Error GoTo SQLError

        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        Dim iResp As Short
        Dim lIndex As Integer
        Dim iStatus As Short

        Select Case sActivity

            Case "UPDATE"
                With mcTrans
                    .Init()
                    .Trans = "UPDATE"
                    .Table = "user_mstr"
                    .Columns = ""
                    ' Copies the cells of the selected list row into Vars; if several rows are
                    ' selected, the last one wins.
                    For lIndex = 0 To lstLDAPObjects.Items.Count - 1
                        If lstLDAPObjects.Selected(lIndex) = True Then
                            ' Vars 1 to 5 line up with VarColumns: column 4 to domain, 1 to
                            ' username, 0 to GUID, 5 to distinguished name, and 6 to UPN,
                            ' following the column layout set in MMSetupListBox.
                            .Vars(1) = lstLDAPObjects.CellText(lIndex, 4)
                            .Vars(2) = lstLDAPObjects.CellText(lIndex, 1)
                            .Vars(3) = lstLDAPObjects.CellText(lIndex, 0)
                            .Vars(4) = lstLDAPObjects.CellText(lIndex, 5)
                            .Vars(5) = lstLDAPObjects.CellText(lIndex, 6)
                        End If
                    Next
                    .VarColumns = "LDAP_domain, LDAP_username, LDAP_GUID, LDAP_distinguished_name, LDAP_UPN"
                    ' The row is chosen by KeyID, which Go requires in open mode.
                    .Where = "where user_id = " & msKeyID
                    .Signature = CType(-1, GalraNo.Epm.Components.Odbc.SignatureFormat)
                End With
                ' The DBTransSingle return code goes through mcMisc.Process; the routine does not
                ' read iResp afterwards.
                iResp = mcMisc.Process(CShort(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing)))

            Case "LOAD"

                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "user_mstr"
                    .Columns = "LDAP_domain, LDAP_username, first_name, last_name"
                    .Where = "where user_id = " & msKeyID
                End With
                ' Slots 1 to 4 take LDAP_domain, LDAP_username, first_name and last_name in that
                ' order, so the stored values prefill the search boxes.
                moTrans(1) = cboDomainSearch
                moTrans(2) = txtUsernameSearch
                moTrans(3) = txtFirstnameSearch
                moTrans(4) = txtLastnameSearch
                iResp = mcMisc.Process(CShort(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing)))

                ' If the record has no stored domain, the search falls back to the domain of the
                ' current Windows user.
                If String.IsNullOrEmpty(cboDomainSearch.Text) Then
                    cboDomainSearch.Text = Environment.UserDomainName
                End If

        End Select

        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

SQLDone:
        Exit Sub

SQLError:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SQL")
        GoTo SQLDone

    End Sub

    Private Sub frmLDAPLink_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel is copied out here and written back in Finally, so every Exit Sub path below
        ' still applies the chosen value.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim iResp As Short
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        Try
            '-- Check for changes before closing
            If mbDirty Then

                iResp = CShort(mcMisc.ShowMessageBox("Do you want to save your changes?", CType(MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, MsgBoxStyle), ""))

                '-- Keep the form open... (Will be a cancel status)
                If iResp = MsgBoxResult.Cancel Then
                    Cancel = True
                    If miStatus <> 3011 Then
                        miStatus = 3006
                    End If
                    Exit Sub
                ElseIf iResp = MsgBoxResult.No Then
                    '-- Don't save, close anyways...
                    Exit Sub
                Else
                    '-- Try to save, see if it fails
                    cmdOk_Click(cmdOK, New System.EventArgs())
                    ' A failed save leaves mbDirty True, so closing is cancelled and the user's
                    ' edits are kept.
                    If mbDirty Then
                        Cancel = True
                        Exit Sub
                    End If

                End If
            End If

        Catch ex As Exception
            ' Rethrows so the caller sees the error, while Finally still applies Cancel.
            Throw ex
        Finally
            eventArgs.Cancel = Cancel
        End Try

    End Sub

    Private Sub InitForm()
        MMSetupListBox()
        PopulateDomainList()

    End Sub

    ''' <summary>
    ''' Sets up seven columns in the same order as the tab-separated fields built in cmdSearch_Click
    ''' and read back by CellText in SQL("UPDATE"); column 0 holds the GUID with width 0, so it is
    ''' hidden but still readable.
    ''' </summary>
    Private Sub MMSetupListBox()
        '-- Purpose: Set up the listbox properties
        On Error GoTo MMErrorHandler

        With Me.lstLDAPObjects
            .Columns = 7
            .ColumnStyle(0) = 256
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 70
            .ColumnWidth(2) = 70
            .ColumnWidth(3) = 70
            .ColumnWidth(4) = 100
            .ColumnWidth(5) = 100
            .ColumnWidth(6) = 100
            .ColumnText(0) = "GUID"
            .ColumnText(1) = "Username"
            .ColumnText(2) = "First name"
            .ColumnText(3) = "Last name"
            .ColumnText(4) = "Domain"
            .ColumnText(5) = "Distinguished Name"
            .ColumnText(6) = "User Principal Name"
            .SetHeader()

            .RecalcHorizontalExtent()

            .AutoRespond = False
            .ScrollBars = GalraNo.Epm.Components.ListBox.ListBoxScrollBarConstants.scrollBoth
        End With

MMDone:
        Exit Sub

MMErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMSetupListBox")
        GoTo MMDone

    End Sub
    ''' <summary>
    ''' Builds a dotted domain name from the DC parts of a distinguished name. For example,
    ''' "CN=User1,OU=Staff,DC=sales,DC=example" splits on commas; the two DC parts become
    ''' ".sales.example", and dropping the leading dot gives "sales.example". A DN with no DC parts
    ''' returns an empty string.
    ''' </summary>
    Public Function ConvertDNToFQDN(ByRef DN As String) As String
        Dim ArrayOfDC() As String
        Dim DomainFQDN As String = String.Empty
        Dim finalString As String
        ArrayOfDC = DN.Split(","c)

        For i = 0 To ArrayOfDC.Length - 1
            If InStr(ArrayOfDC(i), "DC=") Then
                ' Substring(3) removes the three-character "DC=" prefix, and each part is added
                ' with a leading dot, which is removed once after the loop.
                DomainFQDN = DomainFQDN & "." & ArrayOfDC(i).Substring(3)
            End If
        Next

        If Not (String.IsNullOrEmpty(DomainFQDN)) Then
            finalString = DomainFQDN.Substring(1)
        Else
            finalString = String.Empty
        End If

        Return finalString
    End Function

    ''' <summary>
    ''' Replaces the characters that have meaning in an LDAP filter with backslash-hex escapes, so
    ''' typed text is matched literally. For example, "a*b" becomes "a\2ab", and the wildcard that
    ''' cmdSearch_Click appends afterwards stays a real wildcard.
    ''' </summary>
    Private Function EscapeLdapFilterValue(ByVal sValue As String) As String
        Dim sbResult As New System.Text.StringBuilder()
        For Each ch As Char In sValue
            Select Case ch
                Case "\"c
                    sbResult.Append("\5c")
                Case "*"c
                    sbResult.Append("\2a")
                Case "("c
                    sbResult.Append("\28")
                Case ")"c
                    sbResult.Append("\29")
                Case ChrW(0)
                    sbResult.Append("\00")
                Case Else
                    sbResult.Append(ch)
            End Select
        Next
        Return sbResult.ToString()
    End Function

    ''' <summary>
    ''' Queries the chosen domain for user objects that match the filled search boxes, then refills
    ''' the list with one tab-separated row per result.
    ''' </summary>
    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Dim domain As String
        Dim searchFor As String
        Dim username As String
        Dim firstname As String
        Dim lastname As String
        Dim LDAPPath As String
        Dim objSearchResult As System.DirectoryServices.SearchResult
        Dim DN As String
        Dim DNFQDN As String
        Dim UPN As String
        Dim Data As String
        domain = cboDomainSearch.Text
        username = txtUsernameSearch.Text
        firstname = txtFirstnameSearch.Text
        lastname = txtLastnameSearch.Text

        LDAPPath = "LDAP://" & domain
        Dim oSearchRoot As New System.DirectoryServices.DirectoryEntry(LDAPPath)
        Dim oSearcher As New System.DirectoryServices.DirectorySearcher(oSearchRoot)
        oSearcher.PropertiesToLoad.Add("sAMAccountName")    ' Account name
        oSearcher.PropertiesToLoad.Add("cn")                ' Common Name
        oSearcher.PropertiesToLoad.Add("sn")                ' Last name
        oSearcher.PropertiesToLoad.Add("givenName")         ' First name
        oSearcher.PropertiesToLoad.Add("distinguishedName") ' Distinguished Name
        oSearcher.PropertiesToLoad.Add("userPrincipalName") ' UPN
        ' At most 25 entries come back, so a broad search shows only part of the matches.
        oSearcher.SizeLimit = 25                            ' Only return 25 results at a time
        ' Each non-empty box adds a prefix-match term inside the AND. For example, username "jo"
        ' alone gives "(&(objectClass=user)(sAMAccountName=jo*))", and all boxes empty gives
        ' "(&(objectClass=user))", which matches any user up to the size limit.
        searchFor = "(&(objectClass=user)"

        ' Build our search filter from the conditions
        If (username.Length > 0) Then
            searchFor += "(sAMAccountName=" & EscapeLdapFilterValue(username) & "*)"
        End If
        If (firstname.Length > 0) Then
            searchFor += "(givenName=" & EscapeLdapFilterValue(firstname) & "*)"
        End If
        If (lastname.Length > 0) Then
            searchFor += "(sn=" & EscapeLdapFilterValue(lastname) & "*)"
        End If
        searchFor += ")"

        oSearcher.Filter = searchFor

        With lstLDAPObjects
            ' The list is cleared before the results are added, so each search replaces the
            ' previous rows instead of adding to them.
            .Clear()

            For Each objSearchResult In oSearcher.FindAll()

                DNFQDN = String.Empty

                UPN = objSearchResult.GetDirectoryEntry().Properties("userPrincipalName").Value
                DN = objSearchResult.GetDirectoryEntry().Properties("distinguishedName").Value

                ' The domain column is taken from the DN's DC parts and stays empty when the entry
                ' has no DN.
                If DN <> Nothing Then
                    DNFQDN = ConvertDNToFQDN(DN)
                End If

                ' The field order here must match the column layout in MMSetupListBox: GUID,
                ' account name, first name, last name, domain, DN, then UPN.
                Data = objSearchResult.GetDirectoryEntry().NativeGuid & vbTab & _
                objSearchResult.GetDirectoryEntry().Properties("sAMAccountName").Value & vbTab & _
                objSearchResult.GetDirectoryEntry().Properties("givenName").Value & vbTab & _
                objSearchResult.GetDirectoryEntry().Properties("sn").Value & vbTab & _
                DNFQDN & vbTab & _
                DN & vbTab & _
                UPN

                .AddItem(Data, -333)
            Next

            ' The new rows are sorted ascending by username, which is column 1.
            .SortDependents(0, 1, GalraNo.Epm.Components.ListBox.ListBoxSort.sortAscending, False, "")
        End With

        lstLDAPObjects.AutoScroll = True
        lstLDAPObjects.ScrollBars = GalraNo.Epm.Components.ListBox.ListBoxScrollBarConstants.scrollBoth

    End Sub

    ''' <summary>
    ''' Re-sorts the list ascending by the clicked column when AreaType is 6; clicks in other areas
    ''' are ignored.
    ''' </summary>
    Private Sub lstLDAPObjects_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstLDAPObjects.ItemClick
        '-- Purpose: Used for sorting...
        If AreaType = 6 Then
            Call lstLDAPObjects.SortDependents(0, ColNum, GalraNo.Epm.Components.ListBox.ListBoxSort.sortAscending, False, "")
        End If
    End Sub

    ''' <summary>
    ''' Fills the domain combo with each domain of the forest the machine belongs to. Any failure,
    ''' such as having no reachable forest, is written to the trace and leaves the combo unfilled;
    ''' the fallback in SQL("LOAD") then still sets a domain.
    ''' </summary>
    Private Sub PopulateDomainList()
        'Fills the domain list with the domains of the current forest
        Try
            Dim domainResults As System.DirectoryServices.SearchResultCollection
            Dim oForest As System.DirectoryServices.ActiveDirectory.Forest
            Dim oDomainCollection As System.DirectoryServices.ActiveDirectory.DomainCollection
            Dim oRootDirectoryEntry As New System.DirectoryServices.DirectoryEntry("LDAP://")
            Dim oDirectorySearcher As New System.DirectoryServices.DirectorySearcher("objectCategory=Domain")

            domainResults = oDirectorySearcher.FindAll()
            Dim oOneResult As System.DirectoryServices.SearchResult
            Dim oResultProperty As System.DirectoryServices.ResultPropertyCollection
            Dim oEntry As Object
            For Each oOneResult In domainResults
                oResultProperty = oOneResult.Properties
                For Each oEntry In oResultProperty("name")
                Next
            Next

            ' The combo is filled only from the forest's domain collection, one item per domain
            ' name.
            oForest = System.DirectoryServices.ActiveDirectory.Forest.GetCurrentForest
            oDomainCollection = oForest.Domains
            Dim oDomain As System.DirectoryServices.ActiveDirectory.Domain
            For Each oDomain In oDomainCollection
                cboDomainSearch.AddItem(oDomain.Name, -1)
            Next

        Catch ex As Exception
            Trace.Write(ex.Message)
        End Try


    End Sub

End Class
