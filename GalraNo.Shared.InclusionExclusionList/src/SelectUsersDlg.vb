' Modal dialog for choosing which other users are assigned, used with inclusion and exclusion
' sharing lists. The top list shows users: either every user in the enterprise and practice's
' security groups, or the members of the group picked in the groups list, which holds security
' groups or workgroups depending on the radio buttons. Selected users move into the assigned list,
' but only if their patient share type is not N or E. On Load, users already in the caller's list
' are preselected and added. OK rewrites the caller's list from the assigned list, while Cancel
' leaves it untouched.
Option Explicit On
Option Strict On

Imports GalraNo.Data
Imports System
Imports System.Collections.Generic
Imports System.Text
Imports System.Windows.Forms
Imports GalraNo.Core
Imports GalraNo.Epm.Components.UI

Public Class SelectUsersDlg

    ''' <summary>
    ''' Stored in each users-list and assigned-list item's Tag. RestrType holds the user's
    ''' patient_share_type code. GroupTask records whether the user was added while a group row (not
    ''' row 0) was selected.
    ''' </summary>
    Public Structure UserDataStruct

        Public UserID As Integer
        Public RestrType As String
        Public GroupTask As Boolean

    End Structure

    Public Sub New(ByVal oUserInfoStructList As List(Of UserInfoStruct), ByVal iUserID As Integer,
                   ByVal sEnterpriseID As String, ByVal sPracticeID As String, Optional ByVal sHideUsersList As String = "")
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Keeps the caller's own list reference, so the rewrite in btnOK_Click is visible to the
        ' caller through this object and through UserInfoStructList.
        moUserInfoStructList = oUserInfoStructList
        miUserID = iUserID
        msEnterpriseID = sEnterpriseID
        msPracticeID = sPracticeID
        msHideUsersList = sHideUsersList

        mbGroupTask = False
        ' mbIsLoading is True from its field initializer while InitializeComponent runs, so every
        ' guarded handler exits early then. Clearing it here makes those handlers live by the time
        ' Load runs.
        mbIsLoading = False
    End Sub

    Private miUserID As Integer,
            msEnterpriseID As String = String.Empty,
            msPracticeID As String = String.Empty,
            msHideUsersList As String = String.Empty
    Private moUserInfoStructList As List(Of UserInfoStruct)
    ''' <summary>
    ''' Share-type codes read from user_filter.patient_share_type: none, inclusion only, exclusion
    ''' only, both. AddAllUsers rejects only the N and E codes.
    ''' </summary>
    Const NO_SETTINGS As String = "N",
                INCL_ONLY As String = "I",
                EXCL_ONLY As String = "E",
                INCL_EXCL As String = "B"
    Private mbGroupTask As Boolean
    Private mbIsLoading As Boolean = True

    ''' <summary>
    ''' Returns the same list object passed to the constructor, rewritten only when OK is clicked.
    ''' </summary>
    Public ReadOnly Property UserInfoStructList() As List(Of UserInfoStruct)
        Get
            Return moUserInfoStructList
        End Get

    End Property

    Private Sub SelectUsersDlg_Load(ByVal sender As System.Object,
                                    ByVal e As System.EventArgs) Handles MyBase.Load

        FillUsersList()

        FillUserGroupsList()

        ' Existing selections are replayed through the normal add path. Entries with share type N
        ' or E are therefore refused here too, and the informational message can appear while the
        ' dialog opens.
        If moUserInfoStructList.Count > 0 Then
            SelectUsers()
            btnAdd_Click(sender, e)
        End If

        ' Nothing in the assigned list is selected yet, so Remove starts disabled.
        btnRemove.Enabled = False

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object,
                            ByVal e As System.EventArgs) Handles btnOK.Click

        Dim objListViewItem As ListViewItem
        Dim objUserDataStruct As UserDataStruct
        Dim oUserInfoStruct As UserInfoStruct

        ' The list is rebuilt entirely from the assigned list view. An empty view yields an empty
        ' list, and earlier entries not re-added on Load are dropped.
        moUserInfoStructList.Clear()

        For Each objListViewItem In lvwAssgn.Items

            objUserDataStruct = CType(objListViewItem.Tag, UserDataStruct)

            oUserInfoStruct = New UserInfoStruct
            oUserInfoStruct.UserID = objUserDataStruct.UserID
            ' LoginID receives the item text, which is the "Last, First MI" display string built
            ' in FillUsersList.
            oUserInfoStruct.LoginID = objListViewItem.Text

            moUserInfoStructList.Add(oUserInfoStruct)

        Next

        objListViewItem = Nothing
        oUserInfoStruct = Nothing
        objUserDataStruct = Nothing

        ' Setting DialogResult before Close lets a ShowDialog caller distinguish OK from Cancel.
        DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

    ''' <summary>
    ''' Rebuilds the users list by concatenating SQL text. -1 (the default) loads every non-deleted
    ''' user belonging to any security group of the enterprise and practice. Any other value loads
    ''' only that group's members. The current user (miUserID) and the hide list are always
    ''' excluded. Exceptions from the query propagate, since the Finally block is empty.
    ''' </summary>
    Private Sub FillUsersList(Optional ByVal iGroupID As Integer = -1)

        Dim sSQL As New StringBuilder
        Dim sFromSQL As New StringBuilder
        Dim sHideUsersSql As String = String.Empty
        Dim sLastName As String = String.Empty
        Dim sShareType As String = String.Empty
        Dim iUserID As Integer
        Dim objListViewItem As ListViewItem
        Dim objUserDataStruct As UserDataStruct
        Dim oSQLSelectParams As New List(Of SmartParam)
        Try

            ' String values are quote-doubled before being embedded in literals. The hide list is
            ' reduced to parsed integers, and numeric values are appended as integers.
            Dim sEnterpriseID As String = SqlLiteralText(msEnterpriseID)
            Dim sPracticeID As String = SqlLiteralText(msPracticeID)
            Dim sHideUserIDs As String = UserIdList(msHideUsersList)

            ' A group ID was given, so the radio buttons decide which membership tables apply.
            If iGroupID <> -1 Then
                sSQL.Append("SELECT DISTINCT ")
                sSQL.Append("p.user_id, ")
                sSQL.Append("p.last_name, ")
                sSQL.Append("p.first_name, ")
                sSQL.Append("p.mi, ")
                sSQL.Append("O.patient_share_type ")
                sSQL.Append("FROM user_mstr P ")

                ' Security groups: members are matched through user_group_xref. The share type
                ' comes from the user_filter row for the group's enterprise and practice.
                If radSecurityGroups.Checked Then
                    sFromSQL.Append("INNER JOIN user_group_xref X ")
                    sFromSQL.Append("ON X.user_id = P.user_id ")

                    sFromSQL.Append("INNER JOIN security_groups G ")
                    sFromSQL.Append("ON G.group_id = X.group_id ")

                    sFromSQL.Append("LEFT JOIN user_filter O ")
                    sFromSQL.Append("ON P.user_id = O.user_id ")
                    sFromSQL.Append("AND G.enterprise_id = O.enterprise_id ")
                    sFromSQL.Append("AND G.practice_id = O.practice_id ")

                    sFromSQL.Append("WHERE (P.delete_ind = 'N') ")
                    sFromSQL.Append("AND (G.enterprise_id = '")
                    sFromSQL.Append(sEnterpriseID)
                    sFromSQL.Append("' ")
                    sFromSQL.Append("AND G.practice_id = '")
                    sFromSQL.Append(sPracticeID)
                    sFromSQL.Append("') ")
                    sFromSQL.Append(" AND P.user_id <> ")
                    sFromSQL.Append(miUserID)
                    sFromSQL.Append(" AND G.group_id = ")
                    sFromSQL.Append(iGroupID)

                Else
                    ' Workgroups: membership is tested with EXISTS against user_group_members,
                    ' restricted to workgroups of this enterprise and practice.
                    sFromSQL.Append("LEFT JOIN user_filter O ")
                    sFromSQL.Append("ON P.user_id = O.user_id ")
                    sFromSQL.Append("AND O.enterprise_id = '")
                    sFromSQL.Append(sEnterpriseID)
                    sFromSQL.Append("' ")
                    sFromSQL.Append("AND O.practice_id = '")
                    sFromSQL.Append(sPracticeID)
                    sFromSQL.Append("' ")
                    sFromSQL.Append("WHERE P.user_id <> ")
                    sFromSQL.Append(miUserID)
                    sFromSQL.Append(" AND (P.delete_ind = 'N') ")
                    sFromSQL.Append("AND EXISTS ")
                    sFromSQL.Append("( ")
                    sFromSQL.Append("SELECT M.user_id ")
                    sFromSQL.Append("FROM user_group_members M ")
                    sFromSQL.Append("INNER JOIN user_groups G ")
                    sFromSQL.Append("ON G.group_id = M.group_id ")
                    sFromSQL.Append("WHERE P.user_id = M.user_id ")
                    sFromSQL.Append("AND M.group_id = ")
                    sFromSQL.Append(iGroupID)
                    sFromSQL.Append(" AND G.enterprise_id = '")
                    sFromSQL.Append(sEnterpriseID)
                    sFromSQL.Append("' ")
                    sFromSQL.Append("AND G.practice_id = '")
                    sFromSQL.Append(sPracticeID)
                    sFromSQL.Append("'")
                    sFromSQL.Append(") ")
                End If

                ' Appended after either branch. It repeats the delete_ind filter each branch
                ' already has and keeps the text valid for the hide-list clause that may follow.
                sFromSQL.Append(" AND (P.delete_ind = 'N') ")
            Else
                ' The -1 query does not consult the radio buttons, so the unfiltered users list is
                ' the same in both modes.
                sSQL.Append("SELECT DISTINCT ")
                sSQL.Append("x.user_id, ")
                sSQL.Append("p.last_name, ")
                sSQL.Append("p.first_name, ")
                sSQL.Append("p.mi, ")
                sSQL.Append("O.patient_share_type ")
                sSQL.Append("FROM security_groups G, ")
                sSQL.Append("user_group_xref X, ")
                sSQL.Append("user_mstr P ")

                ' With mixed comma and JOIN syntax, this LEFT JOIN binds only to user_mstr P,
                ' which is why its ON clause references only P and O. Users without a user_filter
                ' row still appear, with a null share type.
                sFromSQL.Append("LEFT JOIN user_filter O ")
                sFromSQL.Append("ON P.user_id = O.user_id ")
                sFromSQL.Append("AND O.enterprise_id = '")
                sFromSQL.Append(sEnterpriseID)
                sFromSQL.Append("' ")
                sFromSQL.Append("AND O.practice_id = '")
                sFromSQL.Append(sPracticeID)
                sFromSQL.Append("' ")

                sFromSQL.Append("WHERE X.user_id = P.user_id ")
                sFromSQL.Append("AND G.group_id = X.group_id ")
                sFromSQL.Append("AND (P.delete_ind = 'N') ")
                sFromSQL.Append("AND (G.enterprise_id = '")
                sFromSQL.Append(sEnterpriseID)
                sFromSQL.Append("' ")
                sFromSQL.Append("AND G.practice_id = '")
                sFromSQL.Append(sPracticeID)
                sFromSQL.Append("') ")

                sFromSQL.Append("AND P.user_id <> ")
                sFromSQL.Append(miUserID)
            End If

            ' No NOT IN clause is added when the hide list is empty or none of its entries parses
            ' as an integer.
            If Not String.IsNullOrEmpty(sHideUserIDs) Then
                sHideUsersSql = String.Format(" AND P.user_id NOT IN ({0}) ", sHideUserIDs)
                sFromSQL.Append(sHideUsersSql)
            End If

            sSQL.Append(sFromSQL)
            sSQL.Append(" ORDER BY P.last_name")

            lvwUsers.Items.Clear()

            Using objDatabase As New DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance)
                Using objSmartDataReader As New SmartDataReader(sSQL.ToString, objDatabase, oSQLSelectParams.ToArray())

                    Do While objSmartDataReader.Read

                        'Store the user id in the list item for efficiency.
                        Integer.TryParse(CType(objSmartDataReader.Item("user_id"), NGValue).GetString(), iUserID)

                        'Allow user to choose by last name.
                        sLastName = String.Format("{0}, {1} {2}", CType(objSmartDataReader.Item("last_name"), NGValue).GetString(), CType(objSmartDataReader.Item("first_name"), NGValue).GetString(), CType(objSmartDataReader.Item("mi"), NGValue).GetString())

                        'Store the patient share type in the list item for efficiency.
                        sShareType = CType(objSmartDataReader.Item("patient_share_type"), NGValue).GetString()

                        ' The item key is the user ID as text; AddAllUsers later searches the
                        ' assigned list by this key to avoid duplicates. The share type selects
                        ' the icon.
                        objListViewItem = lvwUsers.Items.Add(iUserID.ToString, sLastName, GetUserListImageKey(sShareType))

                        ' Integer.TryParse sets iUserID to 0 when user_id does not parse, so a
                        ' failed row is stored with ID 0 rather than the previous row's ID.
                        objUserDataStruct = New UserDataStruct
                        objUserDataStruct.UserID = iUserID
                        objUserDataStruct.RestrType = sShareType
                        objListViewItem.Tag = objUserDataStruct

                    Loop

                End Using
            End Using

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Reloads the groups list from security_groups or user_groups, depending on radSecurityGroups.
    ''' Each row shows the name with the description as a subitem and carries the group ID in its
    ''' Tag.
    ''' </summary>
    Private Sub FillUserGroupsList()

        Dim sSelectSQL As String = String.Empty
        Dim sGroupName As String = String.Empty
        Dim sGroupDesc As String = String.Empty
        Dim iGroupID As Integer
        Dim objListViewItem As ListViewItem
        Dim oSQLSelectParams As New List(Of SmartParam)
        Try

            If radSecurityGroups.Checked Then
                sSelectSQL = "SELECT group_id, group_name, description FROM security_groups ORDER BY group_name"

            Else
                sSelectSQL = "SELECT group_id, group_name, group_desc AS description FROM user_groups ORDER BY group_desc"

            End If

            lvwGroups.Items.Clear()

            Using objDatabase As New DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance)
                Using objSmartDataReader As New SmartDataReader(sSelectSQL, objDatabase, oSQLSelectParams.ToArray())

                    Do While objSmartDataReader.Read

                        'Store the group id in the list item for efficiency.
                        Integer.TryParse(CType(objSmartDataReader.Item("group_id"), NGValue).GetString(), iGroupID)

                        sGroupName = String.Format("{0} \t {1}", CType(objSmartDataReader.Item("group_name"), NGValue).GetString(), CType(objSmartDataReader.Item("description"), NGValue).GetString())

                        ' The key is the group ID as text, and every row uses the "UserGroups"
                        ' image.
                        objListViewItem = lvwGroups.Items.Add(iGroupID.ToString, CType(objSmartDataReader.Item("group_name"), NGValue).GetString(), "UserGroups")

                        objListViewItem.SubItems.Add(CType(objSmartDataReader.Item("description"), NGValue).GetString())
                        objListViewItem.Tag = iGroupID

                    Loop

                    ' Selecting row 0 can raise lvwGroups_SelectedIndexChanged. That handler
                    ' treats row 0 as the standard lookup and reloads the unfiltered users list.
                    If lvwGroups.Items.Count > 0 Then lvwGroups.Items.Item(0).Selected = True

                End Using
            End Using

        Finally

        End Try

    End Sub

    Private Sub lvwGroups_SelectedIndexChanged(ByVal sender As Object,
                                               ByVal e As System.EventArgs) Handles lvwGroups.SelectedIndexChanged

        Dim iGroupID As Integer
        Dim iIndex As Integer
        Dim iCount As Integer
        Dim iIndexCount As Integer

        ' Skipped while mbIsLoading is set; the event also fires on deselection, when no index is
        ' selected.
        If mbIsLoading Then Exit Sub

        If lvwGroups.SelectedIndices.Count = 0 Then Exit Sub

        'Determine listview index.
        iIndex = lvwGroups.SelectedIndices.Item(0)

        'Determine if the item clicked was the standard lookup.
        If iIndex = 0 Then
            'Process standard group.
            iGroupID = -1
        Else
            ' Row 0 always maps to -1, so the first group listed loads all users instead of its
            ' own members. Other rows use the group ID from Tag.
            iGroupID = CType(lvwGroups.Items(iIndex).Tag, Integer)
        End If

        'Load users for selected group.
        lvwUsers.Items.Clear()
        FillUsersList(iGroupID)

        ' Example: clicking row 3, whose Tag is 17, loads group 17's members, sets mbGroupTask
        ' True and selects them all. Clicking row 0 sets it False and selects nothing.
        mbGroupTask = iIndex > 0

        'Select all users in selected group to add group.
        iIndexCount = lvwUsers.Items.Count

        If mbGroupTask Then
            ' Selecting each item raises lvwUsers_SelectedIndexChanged. The assignment below has
            ' the final say on btnAdd.Enabled.
            For iCount = iIndexCount - 1 To 0 Step -1
                lvwUsers.Items(iCount).Selected = True
            Next
        End If

        ' Add is enabled only for a real group that has at least one member shown.
        Me.btnAdd.Enabled = mbGroupTask And iIndexCount > 0

    End Sub

    ''' <summary>
    ''' A group click has already selected all its members, so a double-click adds the whole group
    ''' directly.
    ''' </summary>
    Private Sub lvwGroups_DoubleClick(ByVal sender As Object,
                                      ByVal e As EventArgs) Handles lvwGroups.DoubleClick

        If lvwUsers.SelectedIndices.Count > 0 Then
            btnAdd_Click(sender, e)
        End If

    End Sub

    Private Sub lvwUsers_DoubleClick(ByVal sender As Object,
                                     ByVal e As System.EventArgs) Handles lvwUsers.DoubleClick

        If lvwUsers.SelectedIndices.Count > 0 Then
            btnAdd_Click(sender, e)
        End If

    End Sub

    Private Sub lvwUsers_SelectedIndexChanged(ByVal sender As Object,
                                              ByVal e As EventArgs) Handles lvwUsers.SelectedIndexChanged

        If mbIsLoading Then Exit Sub

        ' Add follows whether any user is selected, for manual picks in the users list.
        btnAdd.Enabled = lvwUsers.SelectedIndices.Count > 0

    End Sub

    ''' <summary>
    ''' Selects each listed user whose ID is in the caller's list. IDs not present in the users list
    ''' (hidden, deleted or outside the enterprise's groups) stay unselected, so Load's add skips
    ''' them.
    ''' </summary>
    Private Sub SelectUsers()

        Dim bFound As Boolean = False
        Dim objListViewItem As ListViewItem
        Dim objUserDataStruct As UserDataStruct
        Dim oUserInfoStruct As UserInfoStruct
        Dim iUserID As Integer

        For Each objListViewItem In lvwUsers.Items

            objUserDataStruct = CType(objListViewItem.Tag, UserDataStruct)
            iUserID = objUserDataStruct.UserID

            For Each oUserInfoStruct In moUserInfoStructList
                If iUserID = oUserInfoStruct.UserID Then
                    objListViewItem.Selected = True
                    bFound = True
                    Exit For
                End If
            Next

            oUserInfoStruct = Nothing
        Next

        objListViewItem = Nothing

        ' Add is enabled if at least one user matched.
        btnAdd.Enabled = bFound

    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object,
                             ByVal e As EventArgs) Handles btnAdd.Click

        Dim bExcluded As Boolean = False

        ' AddAllUsers moves the selected users and returns True if any were refused for their
        ' share type.
        bExcluded = AddAllUsers()

        If bExcluded Then
            MessageBox.Show("Not all of the selected users have an Inclusion List set up. A user must have an Inclusion List to participate in Sharing. ",
                            "Not all of the users were added.",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' Removes every selected assigned user.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As Object,
                                ByVal e As EventArgs) Handles btnRemove.Click

        Dim iCount As Integer
        Dim iIndexCount As Integer

        If lvwAssgn.SelectedIndices.Count = 0 Then
            Exit Sub
        End If

        iIndexCount = lvwAssgn.Items.Count

        ' Iterates from the end so RemoveAt does not shift items not yet visited. Example: with
        ' items 0 to 4 and items 1 and 3 selected, 3 is removed first and index 1 still points at
        ' the right item.
        For iCount = iIndexCount - 1 To 0 Step -1

            If lvwAssgn.Items(iCount).Selected() Then
                lvwAssgn.Items.RemoveAt(iCount)
            End If
        Next

        btnRemove.Enabled = False

    End Sub

    Private Sub lvwAssgn_DoubleClick(ByVal sender As Object,
                                     ByVal e As EventArgs) Handles lvwAssgn.DoubleClick

        If lvwAssgn.SelectedIndices.Count > 0 Then
            ' Only the first selected item is removed, even when several are selected.
            lvwAssgn.Items.RemoveAt(lvwAssgn.SelectedIndices(0))
        End If

        btnRemove.Enabled = False

    End Sub

    Private Sub lvwAssgn_SelectedIndexChanged(ByVal sender As Object,
                                              ByVal e As EventArgs) Handles lvwAssgn.SelectedIndexChanged

        If mbIsLoading Then Exit Sub

        btnRemove.Enabled = lvwAssgn.SelectedIndices.Count > 0

    End Sub

    Private Sub radSecurityGroups_CheckedChanged(ByVal sender As Object,
                                                 ByVal e As System.EventArgs) Handles radSecurityGroups.CheckedChanged
        ' Switching mode reloads the unfiltered users list and the groups list for the new mode.
        ' Selecting row 0 of the new groups list can trigger a further reload of the users list.
        If mbIsLoading Then Exit Sub

        FillUsersList()
        FillUserGroupsList()

    End Sub

    Private Sub radWorkgroups_CheckedChanged(ByVal sender As Object,
                                             ByVal e As EventArgs) Handles radWorkgroups.CheckedChanged
        If mbIsLoading Then Exit Sub

        FillUsersList()
        FillUserGroupsList()

    End Sub

    ''' <summary>
    ''' Copies each selected users-list item into the assigned list and returns True if any selected
    ''' user was refused. Returns False immediately when nothing is selected.
    ''' </summary>
    Private Function AddAllUsers() As Boolean

        Dim bExcluded As Boolean = False
        Dim objUserDataStruct As UserDataStruct
        Dim objListViewItem1 As ListViewItem
        Dim objListViewItem2 As ListViewItem
        Dim objUserDataStruct2 As UserDataStruct
        Dim sLastName As String = String.Empty
        Dim iCount As Integer

        If lvwUsers.SelectedIndices.Count = 0 Then Return bExcluded

        For iCount = 0 To lvwUsers.Items.Count - 1

            objListViewItem1 = lvwUsers.Items(iCount)

            'Examine users' share type.
            If objListViewItem1.Selected Then

                objUserDataStruct2 = CType(objListViewItem1.Tag, UserDataStruct)

                If objUserDataStruct2.RestrType = NO_SETTINGS OrElse
                   objUserDataStruct2.RestrType = EXCL_ONLY Then

                    objListViewItem1.Selected = False
                    bExcluded = True

                Else

                    objUserDataStruct = New UserDataStruct
                    objUserDataStruct.UserID = objUserDataStruct2.UserID
                    objUserDataStruct.RestrType = objUserDataStruct2.RestrType
                    ' GroupTask takes the group mode that is current at add time; users already in
                    ' the assigned list keep the value they were added with.
                    objUserDataStruct.GroupTask = mbGroupTask

                    'Add user only if it hasn't already been added.
                    sLastName = objListViewItem1.SubItems(0).Text

                    ' The search is by item key (the user ID text), so a user reached through two
                    ' groups is added only once.
                    If lvwAssgn.Items.Find(objUserDataStruct.UserID.ToString, False).Length = 0 Then

                        objListViewItem2 = lvwAssgn.Items.Add(objUserDataStruct.UserID.ToString, sLastName, GetUserListImageKey(objUserDataStruct.RestrType))
                        objListViewItem2.Tag = objUserDataStruct

                    End If

                End If

            End If

        Next

        Return bExcluded

    End Function

    Private Sub ClearUsrsList()

        lvwUsers.Items.Clear()

    End Sub

    Private Sub ClearAssgnList()

        lvwAssgn.Items.Clear()

    End Sub

    ''' <summary>
    ''' Doubles single quotes so the value stays inside its SQL literal; for example, a value such
    ''' as O'Hara becomes O''Hara. Nothing becomes an empty string.
    ''' </summary>
    Private Function SqlLiteralText(ByVal sValue As String) As String

        If sValue Is Nothing Then Return String.Empty

        Return sValue.Replace("'", "''")

    End Function

    ''' <summary>
    ''' Turns a comma-separated ID string into a normalized list of integers and drops entries that
    ''' do not parse. For example, " 12, abc,7 " becomes "12,7".
    ''' </summary>
    Private Function UserIdList(ByVal sUserIDs As String) As String

        Dim oUserIDs As New List(Of String)
        Dim iListUserID As Integer

        If String.IsNullOrEmpty(sUserIDs) Then Return String.Empty

        For Each sEntry As String In sUserIDs.Split(","c)
            If Integer.TryParse(sEntry.Trim(), iListUserID) Then
                oUserIDs.Add(iListUserID.ToString())
            End If
        Next

        Return String.Join(",", oUserIDs)

    End Function

    ''' <summary>
    ''' Maps a share-type code to its image key. N, null and any unrecognized value all fall to
    ''' "UserNeitherList".
    ''' </summary>
    Private Function GetUserListImageKey(ByVal sShareType As String) As String

        Select Case sShareType
            Case INCL_ONLY
                Return "UserInclListOnly"
            Case EXCL_ONLY
                Return "UserExclListOnly"
            Case INCL_EXCL
                Return "UserBothLists"
            Case Else
                Return "UserNeitherList"
        End Select

    End Function

    ''' <summary>
    ''' Closes without touching moUserInfoStructList, so the caller's list keeps its original
    ''' contents.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object,
                            ByVal e As EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

End Class
