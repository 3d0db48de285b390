Imports System.Collections.Generic
Imports System.Data
Imports System.Text
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Core
Imports GalraNo.Data

Public Class ShareInclusionListDlg

#Region " Data Structures, Member Variables and Constants "

    Private miUserID As Integer
    Private msEnterpriseID As String = String.Empty
    Private msPracticeID As String = String.Empty
    Private mbIsLoading As Boolean = True

#End Region

#Region " Initialization "

    ''' <summary>
    ''' Entry point that is called when dialog is called to be displayed.
    ''' </summary>
    ''' <param name="iUserID">user's Unique identifier.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal iUserID As Integer, _
                    ByVal sEnterpriseID As String, _
                    ByVal sPracticeID As String)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        miUserID = iUserID
        msEnterpriseID = sEnterpriseID
        msPracticeID = sPracticeID
        ' This must stay the last step of the constructor so that lstUsers_Click starts reacting
        ' only after the ids are set.
        mbIsLoading = False

    End Sub

#End Region

#Region " Form/Tab Loading "

    ''' <summary>
    ''' Executed when the form is loaded
    ''' </summary>
    ''' <param name="sender">Sending object.</param>
    ''' <param name="e">Event arguments.</param>
    ''' <remarks></remarks>
    Private Sub ShareInclusionListDlg_Load( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles MyBase.Load

        ' The list is filled before Remove is disabled, and nothing is selected after a fill.
        FillUsersList()

        ' Disable the "Remove" button until at least one item gets selected
        ' in the users list.
        btnRemove.Enabled = False

    End Sub
    ''' <summary>
    ''' Fills users list.
    ''' </summary>
    ''' <remarks>executes user list SELECT statement and fills 
    '''          user_id and name values in list control.</remarks>
    Private Sub FillUsersList()

        Dim sUserID As String = String.Empty
        Dim sUserName As String = String.Empty
        Dim sSQLStmt As String = String.Empty
        Dim oParamList As New List(Of SmartParam)

        Try

            'Clear List

            lstUsers.Items.Clear()

            'Get user inclusion list


            sSQLStmt = Me.GetUsersListSQL()


            Using odb As New DatabaseClient(InstanceMgr.ProcessInstance)
                ' daSmartDataReader objects must be instantiated using DAO database instance.

                Using odr As New SmartDataReader(sSQLStmt, odb, oParamList.ToArray)

                    'Add items to patient users list
                    While odr.Read
                        ' Each entry's Key is the user_id string that later feeds the delete IN
                        ' list and the CInt in RemoveExisting. The text is "last, first mi", so an
                        ' empty mi leaves a trailing space.
                        sUserID = odr("user_id").GetString
                        sUserName = odr("last_name").GetString & ", " _
                        & odr("first_name").GetString & " " _
                        & odr("mi").GetString
                        lstUsers.Items.Add(New ListItem(sUserID, sUserName))
                    End While

                End Using

            End Using

        Finally

        End Try

    End Sub
    ''' <summary>
    ''' Builds user list select statement.
    ''' </summary>
    ''' <returns>User list select statement.</returns>
    ''' <remarks></remarks>
    Private Function GetUsersListSQL() As String

        Dim oStrBuilder As New StringBuilder()

        ' DISTINCT keeps each user listed once when the join finds several matching share rows.
        oStrBuilder.Append("SELECT DISTINCT user_mstr.user_id, login_id, " +
                           "last_name, first_name, mi ")
        oStrBuilder.Append("FROM user_mstr ")
        oStrBuilder.Append("INNER JOIN user_patient_share ")
        oStrBuilder.Append("ON user_mstr.user_id = user_patient_share.user_id ")
        ' miUserID is an Integer, so it is appended unquoted. The two text values below have
        ' single quotes doubled and Nothing turned into an empty string before they are wrapped in
        ' quotes.
        oStrBuilder.Append("WHERE user_patient_share.from_user_id  = " + _
                            miUserID.ToString())
        oStrBuilder.Append(" AND user_patient_share.enterprise_id = '" + _
                           If(msEnterpriseID, String.Empty).Replace("'", "''") + "'")
        oStrBuilder.Append(" AND user_patient_share.practice_id = '" + _
                           If(msPracticeID, String.Empty).Replace("'", "''") + "'")
        ' delete_ind is unqualified, so it must stay unambiguous between user_mstr and
        ' user_patient_share.
        oStrBuilder.Append(" AND delete_ind = 'N' ")

        Return oStrBuilder.ToString()

    End Function

#End Region

#Region " Adding/Removing Users "

    ''' <summary>
    ''' Adds users to the view.
    ''' </summary>
    ''' <param name="sender">Sending object.</param>
    ''' <param name="e">Event arguments.</param>
    ''' <remarks>Invokes SelectUsersDlg dialog. When user clicks on OK
    '''          button, the selected items are added to the user's list.</remarks>
    Private Sub btnAdd_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim sExistUsersList As String = String.Empty
        Dim sMessageText As String
        Dim oUserInfoStruct As UserInfoStruct
        Dim oUserInfoStructList As List(Of UserInfoStruct)
        Dim sUsersList As String = String.Empty

        sMessageText = "Problem occurred while sharing " + _
                        "Inclusion List."

        Try

            ' Instantiate a user info structure object.

            oUserInfoStruct = New UserInfoStruct()
            oUserInfoStructList = New List(Of UserInfoStruct)()

            ' Add logged in user to the list.

            oUserInfoStruct.UserID = miUserID
            oUserInfoStructList.Add(oUserInfoStruct)

            Call Me.GetUsersList(sUsersList)

            ' Invoke Select User Dialog to select another user
            ' and add it to the user info structure list.

            Dim oSelectUsersDlg As New SelectUsersDlg( _
                oUserInfoStructList, _
                miUserID, _
                msEnterpriseID, _
                msPracticeID, _
                "")
            oSelectUsersDlg.ShowDialog(Me)
            ' The list is read back however the dialog was closed, and then the duplicate removal
            ' and ExportList run on it.
            oUserInfoStructList = oSelectUsersDlg.UserInfoStructList()

            ' Remove users that already exist.

            Call RemoveExisting( _
                oUserInfoStructList, _
                sExistUsersList)

            ' Export users to user patient sharing.

            If Not InclListAux.ExportList(oUserInfoStructList, _
                                    miUserID, msEnterpriseID, _
                                    msPracticeID) Then
                ' Show error message.
                MessageBox.Show( _
                    sMessageText, _
                    "GalraNo", _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Error)
            End If


            ' Fill users list with the changes that have been made.

            Call FillUsersList()

        Catch oException As Exception

            ' Show error message.

            MessageBox.Show( _
                sMessageText, _
                "GalraNo", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error)

        Finally
            ' Release member variables.
            oUserInfoStruct = Nothing
            oUserInfoStructList = Nothing

        End Try

    End Sub
    ''' <summary>
    ''' Removes users from the view.
    ''' </summary>
    ''' <param name="sender">Sending object.</param>
    ''' <param name="e">Event arguments.</param>
    ''' <remarks>Invokes delete statements on user_patient_share table,
    '''          based on the user view list.</remarks>
    Private Sub btnRemove_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim oDatabaseClient As DatabaseClient = Nothing
        Dim oConnection As IDbConnection = Nothing
        Dim iLoopIndex As Integer
        Dim oSQLDeletes As List(Of String)
        Dim oTrans As IDbTransaction = Nothing

        Try
            ' Check if no users have been selected in the list.
            If lstUsers.SelectedIndices.Count = 0 Then
                Exit Sub
            End If

            oSQLDeletes = New List(Of String)

            ' With no usable selection this list is empty. Then the loop below runs no statements,
            ' and the transaction is only opened and committed.
            oSQLDeletes = Me.GetDeleteSQL()

            ' Create & open Enterprise db connection.
            oDatabaseClient = New DatabaseClient(InstanceMgr.ProcessInstance)

            ' All deletes share one serializable transaction, so they are committed or rolled back
            ' together.
            oDatabaseClient.BeginSmartTransaction(IsolationLevel.Serializable)

            ' Execute SQL delete statements in a loop.
            For iLoopIndex = 0 To oSQLDeletes.Count - 1

                oDatabaseClient.ExecuteNonQuery( _
                    oSQLDeletes(iLoopIndex))

            Next

            ' The list entries are removed only after the commit, so the view never drops users
            ' whose rows still exist.
            oDatabaseClient.CommitSmartTransaction()

            ' Iterate list in reverse order so based item indexes
            ' are not altered.
            For iLoopIndex = lstUsers.SelectedIndices.Count - 1 _
                To 0 Step -1

                lstUsers.Items.RemoveAt( _
                    lstUsers.SelectedIndices(iLoopIndex))

            Next

            btnRemove.Enabled = False

        Catch oException As Exception

            ' The rollback is guarded because the client may not exist yet if the failure came
            ' earlier. An error message is then shown to the user.
            If oDatabaseClient IsNot Nothing Then
                oDatabaseClient.RollbackSmartTransaction()
            End If

            MessageBox.Show( _
                "Problem occurred while removing users.", _
                "GalraNo", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error)
        Finally

            If oDatabaseClient IsNot Nothing Then
                ' Disposal happens on every path, including the early Exit Sub, where the client
                ' is still Nothing.
                oDatabaseClient.Dispose()
            End If

        End Try


    End Sub
    ''' <summary>
    ''' Retrieves SQL delete statements.
    ''' </summary>
    ''' <returns>SQL delete statement.</returns>
    ''' <remarks>SQL delete is performed based on the current view.</remarks>
    Private Function GetDeleteSQL() As List(Of String)

        Dim oReturnList As New List(Of String)
        Dim sSQLPart As String = String.Empty

        Dim sUsersList As String = String.Empty

        Dim sSQLDelete As String = String.Empty
        Dim sDeleteSQLTemplate As String = _
            "DELETE FROM user_patient_share " + _
            "{0}"

        Dim sWhereTemplate As String = _
            "WHERE user_patient_share.from_user_id = {0} " + _
            "AND user_patient_share.enterprise_id = '{1}' " + _
            "AND user_patient_share.practice_id = '{2}' " + _
            "AND user_id IN ({3})"


        'Get selected users list.
        Call GetSelUsersList(sUsersList)

        ' An empty id list would give "IN ()". Here it produces no statement at all.
        If Not String.IsNullOrEmpty(sUsersList) Then

            ' Both text values have their quotes doubled before they are formatted in. The ids
            ' come from list keys and are inserted as they stand. For example, user 7 with
            ' selected keys "12,40" gives "from_user_id = 7 ... AND user_id IN (12,40)".
            sSQLPart = _
                String.Format(sWhereTemplate, _
                    miUserID, _
                    If(msEnterpriseID, String.Empty).Replace("'", "''"), _
                   If(Me.msPracticeID, String.Empty).Replace("'", "''"), _
                    sUsersList)

            sSQLDelete = _
                String.Format(sDeleteSQLTemplate, _
                    sSQLPart)

            oReturnList.Add(sSQLDelete)

        End If

        Return oReturnList

    End Function
    ''' <summary>
    ''' Retrieves user list of selected items.
    ''' </summary>
    ''' <param name="sSelUsersList">Users list.</param>
    ''' <remarks></remarks>
    Private Sub GetSelUsersList(ByRef sSelUsersList As String)

        Dim mySelectedItem As ListItem
        Dim mySelectedObject As Object
        Dim sUserListTemplate As String = "{0}"

        sSelUsersList = String.Empty

        ' The keys are joined with commas in selection order, with no trailing comma. For example,
        ' keys 12 and 40 give "12,40", and no selection gives an empty string.
        For Each mySelectedObject In lstUsers.SelectedItems
            mySelectedItem = DirectCast(mySelectedObject, ListItem)

            If Not String.IsNullOrEmpty(sSelUsersList) Then
                sSelUsersList = sSelUsersList + ","


            End If

            ' Add user id to the list.
            sSelUsersList = _
                        sSelUsersList + _
                        String.Format(sUserListTemplate, _
                        mySelectedItem.Key)

            mySelectedItem = Nothing

        Next

        mySelectedObject = Nothing

    End Sub
    ''' <summary>
    ''' Gets users list.
    ''' </summary>
    ''' <param name="sUsersList">Users list.</param>
    ''' <remarks></remarks>
    Private Sub GetUsersList(ByRef sUsersList As String)

        Dim mySelectedItem As ListItem
        Dim mySelectedObject As Object
        Dim sUserListTemplate As String = "{0}"

        sUsersList = String.Empty

        ' This builds the same comma list as GetSelUsersList, but over every item, not just the
        ' selected ones.
        For Each mySelectedObject In lstUsers.Items
            mySelectedItem = DirectCast(mySelectedObject, ListItem)

            If Not String.IsNullOrEmpty(sUsersList) Then
                sUsersList = sUsersList + ","


            End If

            ' Add user id to the list.
            sUsersList = _
                        sUsersList + _
                        String.Format(sUserListTemplate, _
                        mySelectedItem.Key)

            mySelectedItem = Nothing

        Next

        mySelectedObject = Nothing

    End Sub
    ''' <summary>
    ''' Empties users list.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EmptyUsersList()

        Me.lstUsers.Items.Clear()

    End Sub
    ''' <summary>
    ''' Enables / disables remove button based on whether user list
    ''' items have been selected.
    ''' </summary>
    ''' <param name="sender">Sender object.</param>
    ''' <param name="e">Event arguments.</param>
    ''' <remarks></remarks>
    Private Sub lstUsers_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lstUsers.Click

        ' mbIsLoading only becomes False at the end of the constructor, so clicks are ignored
        ' until construction finishes.
        If mbIsLoading Then
            Exit Sub
        End If

        ' Remove stays enabled only while at least one user is selected, which matches the
        ' empty-selection exit in btnRemove_Click.
        btnRemove.Enabled = (lstUsers.SelectedIndices.Count > 0)

    End Sub
    ''' <summary>
    ''' Removes existing items from the user inclusion list.
    ''' </summary>
    ''' <param name="oUserInfoStructList">User info structure list.</param>
    ''' <param name="sExistUsersList">User's list.</param>
    ''' <remarks></remarks>
    Private Sub RemoveExisting( _
                        ByRef oUserInfoStructList As List(Of UserInfoStruct), _
                        ByRef sExistUsersList As String)

        Dim mySelectedItem As ListItem
        Dim mySelectedObject As Object
        Dim oUserInfoStruct As UserInfoStruct
        Dim sReportCatNum As String = String.Empty

        ' This is reset on every call, so it holds only the display names of picked users who were
        ' already shared. For example, two matches give "name1,name2".
        sExistUsersList = String.Empty

        ' Iterate through the user view list collection.
        For Each mySelectedObject In lstUsers.Items
            ' Get the current selected item from
            ' the list.
            mySelectedItem = DirectCast(mySelectedObject, ListItem)

            ' Iterate through the user structure list.
            For Each oUserInfoStruct In oUserInfoStructList
                ' CInt requires each list Key to be a numeric string. A non-numeric key throws
                ' here, and btnAdd_Click's Catch turns that into its generic error message.
                If oUserInfoStruct.UserID = CInt(mySelectedItem.Key) Then

                    If Not String.IsNullOrEmpty(sExistUsersList) Then
                        sExistUsersList = sExistUsersList + ","
                    End If


                    sExistUsersList = sExistUsersList + _
                                        mySelectedItem.Value

                    ' Remove user from the list.
                    oUserInfoStructList.Remove(oUserInfoStruct)

                    ' Found item. Exit loop.
                    Exit For

                End If

            Next

            oUserInfoStruct = Nothing

        Next

        mySelectedObject = Nothing

    End Sub

#End Region

#Region " Cancel/Close "

    ''' <summary>
    ''' Cancel/Close dialog.
    ''' </summary>
    ''' <param name="sender">Sending object.</param>
    ''' <param name="e">Event arguments.</param>
    ''' <remarks></remarks>
    Private Sub btnClose_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

#End Region


End Class

Public Class UserInfoStruct

    Private miUserID As Integer
    Private msLoginID As String
    Private msRestriction As String
    ''' <summary>
    ''' Gets or sets User Id.
    ''' </summary>
    ''' <returns>User Unique Identifier.</returns>
    ''' <remarks></remarks>
    Public Property UserID() As Integer

        Get
            Return miUserID
        End Get

        Set(ByVal value As Integer)
            miUserID = value
        End Set

    End Property
    Public Property LoginID() As String

        Get
            Return msLoginID
        End Get

        Set(ByVal value As String)
            msLoginID = value
        End Set

    End Property
    Public Property Restriction() As String

        Get
            Return msRestriction
        End Get

        Set(ByVal value As String)
            msRestriction = value
        End Set

    End Property
End Class
