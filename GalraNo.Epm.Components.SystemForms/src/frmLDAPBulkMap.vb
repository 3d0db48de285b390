''' <summary>
''' A dialog that lists every active user of the practice and enterprise named in Practice and
''' Enterprise, looks up each login in the directory given by Domain, and shows the database values
''' and the directory values side by side in a checked list. Load calls InitForm, which first builds
''' the fifteen-column list and then fills it row by row in LoadMappingResults. OK writes the
''' directory values of each checked row back to user_mstr, reading them by column position, so the
''' column layout, the tab-separated row text and the indexes in cmdOk_Click must stay in step. The
''' caller sets Domain, Enterprise and Practice before Go, which shows the form modally, and reads
''' Status and Dirty afterwards.
''' </summary>
Friend Class frmLDAPBulkMap
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
    ''' <summary>
    ''' Shared by the load query and the update loop; each use calls Init first so that settings
    ''' from the previous statement do not carry over.
    ''' </summary>
    Private mcTrans As New Epm.Components.Odbc.MITAREXTransType
    Private moTrans(14) As Object
    Public Domain As String = String.Empty
    Public Enterprise As String = String.Empty
    Public Practice As String = String.Empty
    Public Criteria As SystemFormsLDAPBulkMapMode
    Private meMode As FormModes
    Private msKeyID As String = String.empty
    Private msExtID As String = String.empty
    Private msExtSysID As String = String.empty
    Private mlHandle As Integer
    Private miStatus As Short
	Private mbPracticeMode As Boolean
	Private mbDirty As Boolean
	Private mbLoad As Boolean
    Private mbRowInserted As Boolean
    Private msExternalID As String = String.Empty
	Private msSourceTable As String = string.empty
	Private msSourceColumn As String = string.empty
	Private msCodeType As String = String.Empty
    Private userFirstName As String = String.Empty
    Private userLastName As String = String.Empty
    Private userLDAPUsername As String = String.empty
    Private userLDAPDomain As String = String.Empty
	Public Enum FormModes
		ngModeNew = 1
		ngModeOpen
	End Enum

	Public WriteOnly Property PracticeMode() As Boolean
		Set(ByVal Value As Boolean)
			mbPracticeMode = Value
		End Set
	End Property

	Public Property CodeType() As String
		Get
			CodeType = msCodeType
		End Get
		Set(ByVal Value As String)
			msCodeType = Value
		End Set
	End Property

	Public WriteOnly Property SearchListHandle() As Integer
		Set(ByVal Value As Integer)
			mlHandle = Value
		End Set
	End Property

	Public Property SourceColumn() As String
		Get
			SourceColumn = msSourceColumn
		End Get
		Set(ByVal Value As String)
			msSourceColumn = Value
		End Set
	End Property

	Public Property SourceTable() As String
		Get
			SourceTable = msSourceTable
		End Get
		Set(ByVal Value As String)
			msSourceTable = Value
		End Set
	End Property

	Public Property KeyID() As String
		Get
			KeyID = msKeyID
		End Get
		Set(ByVal Value As String)
			msKeyID = Value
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
			Dirty = mbDirty
		End Get
		Set(ByVal Value As Boolean)
			mbDirty = Value
		End Set
	End Property

	''' <summary>
	''' The services are stored in the base-class fields here, before the Load event that first uses
	''' them.
	''' </summary>
	Public Sub New(ByVal oMisc As Epm.Components.Misc.MITAREXMisc, ByVal oODBC As Epm.Components.Odbc.NGEPMCDB, ByVal oPlaybook As Epm.Components.Playbook.MITAREXPlayBook, ByVal oEventSettings As Epm.Components.EventSettings.MITAREXEventSettings)
		MyBase.New()
		InitializeComponent()
		mcMisc = oMisc
		mcODBC = oODBC
		mcPlaybook = oPlaybook
        mcEventSettings = oEventSettings
    End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' Status 3011 is set by the OK path, so cancelling after a completed OK keeps it instead
		' of replacing it with 3006.
		If miStatus <> 3011 Then miStatus = 3006
		Me.Close()
	End Sub

	''' <summary>
	''' bFlag is passed ByRef, so ValidateForm can change the caller's variable; the arrays are
	''' emptied after the call.
	''' </summary>
	Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
		Dim vFields(3) As Object
		Dim iNotReqFields(3) As Object
		Dim vMinMax(2) As Object
		Dim iMMFields(2) As Object

		ValidateData = mcMisc.ValidateForm(vFields, iNotReqFields, bFlag)

		Array.Clear(vFields, 0, vFields.Length)
		Array.Clear(iNotReqFields, 0, iNotReqFields.Length)
		Array.Clear(vMinMax, 0, vMinMax.Length)
		Array.Clear(iMMFields, 0, iMMFields.Length)
	End Function

	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim iRetCode As Short
        Dim vDateField(3) As Epm.Components.Odbc.MITAREXTransTSType
        Dim sUserID As String = String.Empty

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Only checked rows are written, each as its own single-row UPDATE.
        For iCount As Integer = 0 To lstLDAPObjects.Items.Count - 1
            If lstLDAPObjects.Checked(iCount) Then
                With mcTrans
                    .Init()
                    .Trans = "UPDATE"
                    .Table = "user_mstr"
                    .Columns = ""
                    ' The five values follow the VarColumns order: list column 12 to LDAP_domain,
                    ' 9 to LDAP_username, 8 to LDAP_GUID, 13 to LDAP_distinguished_name and 14 to
                    ' LDAP_UPN.
                    .Vars(1) = lstLDAPObjects.CellText(iCount, 12)
                    .Vars(2) = lstLDAPObjects.CellText(iCount, 9)
                    .Vars(3) = lstLDAPObjects.CellText(iCount, 8)
                    .Vars(4) = lstLDAPObjects.CellText(iCount, 13)
                    .Vars(5) = lstLDAPObjects.CellText(iCount, 14)
                    .VarColumns = "LDAP_domain, LDAP_username, LDAP_GUID, LDAP_distinguished_name, LDAP_UPN"
                    ' The row is matched by the user id held in hidden column 1.
                    .Where = "where user_id = " & lstLDAPObjects.CellText(iCount, 1)
                    .Signature = -1
                    iRetCode = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                End With
            End If
        Next

        ' mbRowInserted is set to True in Load and never cleared here, so OK closes the form with
        ' status 3011 after the loop even when no row was checked; clearing mbDirty first keeps
        ' FormClosing from asking to save again.
        If mbRowInserted Then
            mbDirty = False
            miStatus = 3011
            Me.Close()
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

	''' <summary>
	''' The form is set up and the list filled before the flags are reset, so nothing done during
	''' loading leaves the form dirty, and Status starts at 0.
	''' </summary>
	Private Sub frmLDAPBulkMap_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        mcPlaybook.MMStatusMsg(Epm.Components.Playbook.StatusMsgCalls.mmStatusWorking, Nothing)
        Call SetTabOrder()
        mcMisc.SetFormDefaults(Me, True)
		InitForm()
		mbLoad = True
        mbRowInserted = True
        Images.MITAREXImages.SetupCommandButton(cmdOK, "")
        Images.MITAREXImages.SetupCommandButton(cmdCancel, "")
		Call ValidateData(False)
        mbDirty = False
        mbLoad = False
        miStatus = 0
        mcPlaybook.MMStatusMsg(Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, Nothing)
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub

	Private Sub SetTabOrder()
		'This routine sets the form controls/field to bring to front based
		'on the hierarchal order set by the user, so that any new controls
		'created in code are not at the very back of their parent control
		'zorder(s).

		SetToTopTabIndex(cmdCancel)
		SetToTopTabIndex(cmdOK)
	End Sub

	Private Sub ClearControls()

	End Sub

	''' <summary>
	''' ShowDialog blocks until the form closes, so Status and Dirty are final when Go returns.
	''' </summary>
	Public Sub Go()
		Me.ShowDialog()
	End Sub

	Private Sub frmLDAPBulkMap_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		' Cancel is kept in a local and written back in Finally, so every Exit Sub path still
		' applies it to the close.
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		Dim iRetCode As Short
		Try
			If mbDirty Then
				' The prompt appears only when mbDirty is set; Yes runs the OK handler, and if the
				' form is still dirty afterwards the close is cancelled.
				iRetCode = mcMisc.ShowMessageBox("Do you want to save your " & "changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "")
                If iRetCode = MsgBoxResult.Cancel Then
                    Cancel = True
                    If miStatus <> 3011 Then miStatus = 3006
                    Exit Sub
                Else
                    ' No closes the form without writing anything.
                    If iRetCode = MsgBoxResult.No Then Exit Sub
                    cmdOk_Click(cmdOK, New System.EventArgs())
                    If mbDirty Then
                        Cancel = True
                        Exit Sub
                    End If
                End If
			End If
		Catch ex As Exception
			Throw ex
		Finally
			eventArgs.Cancel = Cancel
		End Try
	End Sub

	Private Sub InitForm()
        ' The list must have its columns before LoadMappingResults adds rows split by tabs into
        ' those columns.
        MMSetupListBox()
        LoadMappingResults()
    End Sub

	Private Sub MMSetupListBox()
		'ListBox properties
		On Error GoTo L1

		With lstLDAPObjects
			.MMMisc = mcMisc
			.MMODBC = mcODBC
			' Columns 0 to 14: column 0 holds the check box, column 1 is zero width and carries
			' the user id used by the update.
			.Columns = 15
			.ColumnStyle(0) = Epm.Components.ListBox.ColumnStylesEx.colStyleNone
			.ColumnWidth(0) = lstLDAPObjects.WidthOfTextString("XXXX")
			.ColumnWidth(1) = 0 'hidden
			.ColumnWidth(2) = lstLDAPObjects.WidthOfTextString("XXXXXXXXXXXXXXXXXXXX")
			.ColumnWidth(3) = lstLDAPObjects.WidthOfTextString("XXXXXXXXXXXXXXXXXXXX")
			.ColumnWidth(4) = lstLDAPObjects.WidthOfTextString("XXXXXXXXXXXXXXXXXXXX")
			.ColumnWidth(5) = lstLDAPObjects.WidthOfTextString("XXXXXXXXXXXXXXXXXXXX")
			.ColumnWidth(6) = lstLDAPObjects.WidthOfTextString("XXXXXXXXXXXXXXXXXXXX")
			.ColumnWidth(7) = lstLDAPObjects.WidthOfTextString("XXXXXXXXXXXXXXXXXXXX")
			.ColumnWidth(8) = lstLDAPObjects.WidthOfTextString("XXXXXXXXXXXXXXXXXXXX")
			.ColumnWidth(9) = lstLDAPObjects.WidthOfTextString("XXXXXXXXXXXXXXXXXXXX")
			.ColumnWidth(10) = lstLDAPObjects.WidthOfTextString("XXXXXXXXXXXXXXXXXXXX")
			.ColumnWidth(11) = lstLDAPObjects.WidthOfTextString("XXXXXXXXXXXXXXXXXXXX")
			.ColumnWidth(12) = lstLDAPObjects.WidthOfTextString("XXXXXXXXXXXXXXXXXXXXXXXXXX")
			.ColumnWidth(13) = lstLDAPObjects.WidthOfTextString("XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX")
			.ColumnWidth(14) = lstLDAPObjects.WidthOfTextString("XXXXXXXXXXXXXXXXXXXXXXXXXX")
			.ColumnText(0) = "Sync?"
			.ColumnText(1) = "NG UserID"
            .ColumnText(2) = "NG Username"
            .ColumnText(3) = "NG First name"
            .ColumnText(4) = "NG Last name"
            .ColumnText(5) = "NG Email"
            .ColumnText(6) = "NG Mapped Domain"
            .ColumnText(7) = "NG Mapped Username"
			.ColumnText(8) = "LDAP GUID"
            .ColumnText(9) = "LDAP Username"
            .ColumnText(10) = "LDAP First name"
            .ColumnText(11) = "LDAP Last name"
            .ColumnText(12) = "LDAP Domain"
            .ColumnText(13) = "LDAP Distinguished Name"
            .ColumnText(14) = "LDAP UPN"
			' Column 0 becomes the check box whose state cmdOk_Click reads with Checked.
			.UseCheckBox(0)
			.SetHeader()
			.RecalcHorizontalExtent()
			.AutoRespond = False
		End With
		Exit Sub
L1:
		' Any failure while setting up the list is reported with the form and routine name, and
		' the remaining settings are skipped.
		mcMisc.MMErrorMsg(Err, Me.GetType().Name, "MMSetupListBox")
    End Sub

    ''' <summary>
    ''' Keeps each comma-separated part that contains "DC=", drops its first three characters and
    ''' joins the rest with dots, e.g. "CN=Ann,OU=Staff,DC=corp,DC=example,DC=com" builds
    ''' ".corp.example.com" and returns "corp.example.com"; a DN with no DC parts gives an empty
    ''' string.
    ''' </summary>
    Function ConvertDNToFQDN(ByRef DN As String) As String

        Dim sWorkDN As String()
        Dim sDNParts As String = String.Empty
        Dim sFQDN As String = String.Empty

        sWorkDN = DN.Split(",")
        For i = 0 To sWorkDN.Length - 1
            If (InStr(sWorkDN(i), "DC=")) Then
                sDNParts = sDNParts & "." & sWorkDN(i).Substring(3)
            End If
        Next
        If (Not String.IsNullOrEmpty(sDNParts)) Then
            ' Removes the leading dot that the loop adds before the first part.
            sFQDN = sDNParts.Substring(1)
        Else
            sFQDN = String.Empty
        End If
        Return sFQDN

    End Function

    Private Sub LoadMappingResults()
        Dim aDBResults(,) As String = Nothing
        Dim sLDAPDomain As String
        Dim sLDAPDC As String = String.Empty
        Dim sQueryData As String = String.Empty
        Dim iCount As Integer
        Dim iRetCode As Integer
        Dim iRows As Long
        Dim iRow As Long
        Dim sSearchPattern As String
        Dim sSearchFilter As String = String.Empty
        Dim sLDAPUPN As String = String.Empty

        sLDAPDomain = String.Empty

        lstLDAPObjects.Clear()
        With mcTrans
            .Init()
            .Trans = "select distinct"
            ' The join walks from user to group, security group, practice and enterprise; distinct
            ' collapses the duplicates that appear when a user belongs to several groups of the
            ' same practice.
            .Table = "user_mstr um, user_group_xref ugx, security_groups sg, practice p, enterprise e"
            .VarColumns = "um.user_id, login_id, first_name, last_name, email_login_id, LDAP_domain, LDAP_username, LDAP_UPN"
            ' Single quotes in the names are doubled so they stay inside the SQL string literals.
            .Where = "where um.user_id = ugx.user_id and ugx.group_id = sg.group_id and sg.practice_id = p.practice_id and p.enterprise_id = e.enterprise_id and um.delete_ind='N' and p.practice_name='" & _
            Replace(Me.Practice, "'", "''") & "' and e.enterprise_name='" & Replace(Me.Enterprise, "'", "''") & "'"

        End With

        ' aDBResults is read as (column, row), with column 1 for user_id up to 8 for LDAP_UPN and
        ' rows running from 1 to iRows.
        iRetCode = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, aDBResults, iCount, iRows, Nothing))
        For iRow = 1 To iRows
            ' The login id is the account name searched for in the directory.
            sSearchPattern = aDBResults(2, iRow)

            sLDAPDC = "LDAP://" + Me.Domain
            Dim de As New System.DirectoryServices.DirectoryEntry()
            Dim ds As New System.DirectoryServices.DirectorySearcher(de)
            Dim sr As System.DirectoryServices.SearchResult
            Dim srEntry As System.DirectoryServices.DirectoryEntry = Nothing

            ds.SearchRoot = New System.DirectoryServices.DirectoryEntry(sLDAPDC)

            ds.PropertiesToLoad.Add("sAMAccountName")
            ds.PropertiesToLoad.Add("cn")
            ds.PropertiesToLoad.Add("sn")
            ds.PropertiesToLoad.Add("givenName")
            ds.PropertiesToLoad.Add("distinguishedName")
            ds.PropertiesToLoad.Add("userPrincipalName")
            ds.SizeLimit = 25
            sSearchFilter = "(&(objectClass=user)"
            ' With an empty login the filter is just (objectClass=user), so FindOne returns an
            ' arbitrary user. Otherwise only an account whose name equals the login
            ' matches.
            If (sSearchPattern.Length > 0) Then
                sSearchFilter = sSearchFilter + "(sAMAccountName=" & sSearchPattern & ")"
            End If
            sSearchFilter = sSearchFilter & ")"
            ds.Filter = sSearchFilter

            ' FindOne returns only the first match of the filter, or Nothing when none exists.
            sr = ds.FindOne()

            If (sr IsNot Nothing) Then
                srEntry = sr.GetDirectoryEntry()
                ' sLDAPDC is reused here to hold the distinguished name in place of the search
                ' path.
                sLDAPUPN = srEntry.Properties.Item("userPrincipalName").Value
                sLDAPDC = srEntry.Properties.Item("distinguishedName").Value

                If (sLDAPDC <> Nothing) Then
                    ' The domain shown in column 12 is derived from the distinguished name, e.g.
                    ' "corp.example.com".
                    sLDAPDomain = ConvertDNToFQDN(sLDAPDC)
                End If

            End If

            ' The leading tab leaves check-box column 0 empty, database columns 1 to 7 fill list
            ' columns 1 to 7, and the trailing tab starts column 8; LDAP_UPN from column 8 of the
            ' query is not shown.
            sQueryData = vbTab & aDBResults(1, iRow) & vbTab & aDBResults(2, iRow) & vbTab & aDBResults(3, iRow) & vbTab & _
             aDBResults(4, iRow) & vbTab & aDBResults(5, iRow) & vbTab & aDBResults(6, iRow) & vbTab & aDBResults(7, iRow) & _
                vbTab
            ' Columns 8 to 14 are filled only when a directory match exists. Unmatched rows get them
            ' empty, so the row still has all fifteen columns.
            If sr IsNot Nothing Then
                ' Fills columns 8 to 14 in order: GUID, account name, given name, surname, derived
                ' domain, distinguished name and UPN.
                sQueryData = sQueryData & srEntry.NativeGuid & vbTab & _
                srEntry.Properties.Item("sAMAccountName").Value & vbTab & _
                srEntry.Properties.Item("givenName").Value & vbTab & _
                srEntry.Properties.Item("sn").Value & vbTab & sLDAPDomain & vbTab & sLDAPDC & vbTab & sLDAPUPN
            Else
                ' Six tabs produce the seven empty columns 8 to 14.
                sQueryData = sQueryData & StrDup(6, vbTab)
            End If

            lstLDAPObjects.AddItem(sQueryData, -333)
            ' The directory objects opened for this row are disposed before the next search.
            If srEntry IsNot Nothing Then DirectCast(srEntry, IDisposable).Dispose()
            DirectCast(ds.SearchRoot, IDisposable).Dispose()
        Next

        ' The rows are sorted ascending by the user id in column 1.
        lstLDAPObjects.SortDependents(0, 1, Epm.Components.ListBox.ListBoxSort.sortAscending, False, "")

    End Sub
    Private Sub lstLDAPObjects_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstLDAPObjects.ItemClick
        ' A click on a column header sorts the list ascending by that column.
        If AreaType = Epm.Components.ListBox.ListBoxAreaType.constColumn Then
            lstLDAPObjects.SortDependents(0, ColNum, Epm.Components.ListBox.ListBoxSort.sortAscending, False, "")
        End If
    End Sub
End Class
