' Handles patient inclusion/exclusion lists for one user in one enterprise and practice. It adds a
' patient to the inclusion list in the database, opens modal dialogs that edit or share lists, and
' reads or sets the user's list-use flags. AddPatientToInclList first checks the exclusion list.
' It then runs the inclusion insert, the audit insert and the inserts for sharing users inside one
' DatabaseClient transaction, which commits only when all of them succeed. Each dialog method
' creates its dialog, shows it over the given parent form and disposes it in a Finally block, and
' the flag members delegate to InclListAux.
Imports System.Text
Imports System.Data
Imports GalraNo.Core
Imports GalraNo.Data

''' <summary>
''' Has no fields, so every call works only from its arguments plus a fresh DatabaseClient or
''' dialog.
''' </summary>
Public Class InclExcL

    ''' <summary>
    ''' Adds the patient passed in as parameter to the Inclusion list for the logged on user and shares the Pat 
    ''' to the list of shared users, too.
    ''' </summary>
    ''' <param name="sEnterpriseID"></param>
    ''' <param name="sPracticeID"></param>
    ''' <param name="iUserID"></param>
    ''' <param name="sPersonID"></param>
    ''' <returns>True on success, False on Failure</returns>
    ''' <remarks>This method can be used only after Patient has been selected and there exists a list that patient
    ''' can be added to</remarks>
    Public Function AddPatientToInclList(ByVal sEnterpriseID As String, _
                                         ByVal sPracticeID As String, _
                                         ByVal iUserID As Integer, _
                                         ByVal sPersonID As String) As Boolean
        Dim oDbClient As DatabaseClient
        Dim oSqlParams As List(Of SmartParam)

        Dim bSuccess As Boolean = False

        Dim iNumOfRows As Integer = 0

        Dim iQryCounter As Integer

        Dim oGUIDPersonID As Guid
        Dim lstSql As List(Of String)
        Dim sUsrFilterSql As String = String.Empty
        Dim sShareList As String = String.Empty

        Dim oSqlCmd As New StringBuilder

        oSqlParams = New List(Of SmartParam)
        ' A new client is made for each call and disposed in Finally, so the transaction begun
        ' below never outlives this method.
        oDbClient = New DatabaseClient(InstanceMgr.ProcessInstance)

        Try
            ' A malformed or null person ID makes the Guid constructor throw before any query
            ' runs, and the Catch block rethrows that exception to the caller.
            oGUIDPersonID = New Guid(sPersonID)


            'DuringAdd First check the Exclusion List for the pat if it exsits
            oSqlParams.Add(New SmartParam("@enterprise_id", sEnterpriseID))
            oSqlParams.Add(New SmartParam("@practice_id", sPracticeID))
            oSqlParams.Add(New SmartParam("@user_id", iUserID))
            oSqlParams.Add(New SmartParam("@person_id", oGUIDPersonID))

            ' Counts this user's filter rows that mark the person as excluded, matched on all four
            ' keys.
            oSqlCmd.Append("SELECT COUNT(*) AS row_count ")
            oSqlCmd.Append("FROM user_person_filter ")
            oSqlCmd.Append("WHERE enterprise_id = @enterprise_id ")
            oSqlCmd.Append("AND practice_id = @practice_id ")
            oSqlCmd.Append("AND user_id = @user_id ")
            oSqlCmd.Append("AND person_id = @person_id ")
            oSqlCmd.Append("AND excl_ind = 'Y'")

            iNumOfRows = oDbClient.ExecuteSmartValue(oSqlCmd.ToString(), oSqlParams.ToArray()).GetInt32

            Select Case iNumOfRows
                Case Is > 0
                    ' Any count above zero aborts the add, so this method never puts an excluded
                    ' person on the inclusion list; the Catch rethrows this exception, so the
                    ' caller gets this message, not False.
                    Throw New ApplicationException("Unable to add this person to the Inclusion List because this person is already in the Exclusion List.")

                Case 0
                    'Nothing to do at this point
            End Select
            oSqlParams.Clear()

            'Add the new Patient to the User's Inclusion List
            oSqlParams.Add(New SmartParam("@enterprise_id", sEnterpriseID))
            oSqlParams.Add(New SmartParam("@practice_id", sPracticeID))
            oSqlParams.Add(New SmartParam("@user_id", iUserID))
            oSqlParams.Add(New SmartParam("@person_id", oGUIDPersonID))

            oSqlCmd = oSqlCmd.Clear()
            ' The new row marks the person as included, not excluded and not shared.
            oSqlCmd.Append("INSERT INTO user_person_filter (enterprise_id, practice_id, user_id, person_id, incl_ind, excl_ind, share_ind) ")
            oSqlCmd.Append("VALUES (@enterprise_id, @practice_id, @user_id, @person_id, 'Y', 'N', 'N') ")

            ' The transaction starts only here, so the count check above runs outside it, while
            ' both inserts and the shared-list statements commit or roll back together.
            oDbClient.BeginSmartTransaction()
            oDbClient.ExecuteNonQuery(oSqlCmd.ToString(), oSqlParams.ToArray)

            oSqlParams.Clear()

            'INSERT INTO Inclusion list Audit table
            oSqlParams.Add(New SmartParam("@enterprise_id", sEnterpriseID))
            oSqlParams.Add(New SmartParam("@practice_id", sPracticeID))
            oSqlParams.Add(New SmartParam("@user_id", iUserID))
            oSqlParams.Add(New SmartParam("@person_id", oGUIDPersonID))
            ' The acting user ID also fills created_by; NEWID() and GETDATE() let SQL Server
            ' supply the row key and the timestamp.
            oSqlParams.Add(New SmartParam("@created_by", iUserID))

            oSqlCmd = oSqlCmd.Clear()
            oSqlCmd.Append("INSERT INTO incl_list_audit (uniq_id, enterprise_id, practice_id, user_id, person_id, operation, created_by, create_timestamp) ")
            oSqlCmd.Append("VALUES (NEWID(), @enterprise_id, @practice_id, @user_id, @person_id, 'I', @created_by, GETDATE()) ")


            oDbClient.ExecuteNonQuery(oSqlCmd.ToString(), oSqlParams.ToArray)


            'get a string with the share list
            sShareList = InclListAux.GetShareList(sEnterpriseID, sPracticeID, iUserID)

            If Not String.IsNullOrEmpty(sShareList) Then
                'there are users this user is sharing the Inclusion List with, so need to add this patient
                'to their Inclusion list as well

                oSqlParams.Clear()

                'get the ShareList SQL
                lstSql = New List(Of String)
                lstSql = InclListAux.GetAddPatToSharedListsSQL(sShareList, iUserID, sEnterpriseID, sPracticeID, sPersonID)

                ' Each statement runs with an empty parameter array because oSqlParams was just
                ' cleared, so any values it needs must already be in the SQL text that
                ' GetAddPatToSharedListsSQL built.
                For iQryCounter = 0 To lstSql.Count - 1
                    oDbClient.ExecuteNonQuery(lstSql(iQryCounter), oSqlParams.ToArray)
                Next
            End If


            oDbClient.CommitSmartTransaction()
            bSuccess = True

        Catch ex As Exception
            ' Rolls back and rethrows with the original stack, so a failed shared-list insert also
            ' undoes this user's inclusion row and audit row.
            oDbClient.RollbackSmartTransaction()
            Throw
        Finally
            oDbClient.Dispose()
        End Try

        ' Reached only after the commit, because every failure is rethrown; callers therefore see
        ' True or an exception.
        Return bSuccess
    End Function

    Public Sub ModifyLists(ByVal oParentForm As Form, ByVal iUserID As Integer, _
                           ByVal sEnterpriseID As String, ByVal sPracticeID As String, _
                           ByVal bAdmin As Boolean, _
                           ByVal bUseIncl As Boolean, _
                           ByVal bUseExcl As Boolean, _
                           ByVal bPermModifyAll As Boolean, _
                           ByVal bPermModifyOwnList As Boolean, _
                           ByVal bPermModifyGroup As Boolean)

        Dim oModListDlg As ModifyListDlg = Nothing

        Try
            oModListDlg = New ModifyListDlg(iUserID, sEnterpriseID, sPracticeID, bAdmin, bUseIncl, bUseExcl, bPermModifyAll, bPermModifyOwnList, bPermModifyGroup)
            ' ShowDialog blocks until the user closes the dialog; there is no Catch, so errors
            ' from construction or display reach the caller after Finally disposes.
            oModListDlg.ShowDialog(oParentForm)
        Finally
            ' The Nothing check covers a constructor that throws before the variable is assigned.
            If oModListDlg IsNot Nothing Then oModListDlg.Dispose()
            oModListDlg = Nothing
        End Try
    End Sub

    Public Sub ModifyUserList(ByVal oParentForm As Form, ByVal iUserID As Integer, ByVal iListOwnerUserID As Integer, _
                              ByVal sEnterpriseID As String, ByVal sPracticeID As String, _
                                    ByVal bAdmin As Boolean, _
                                    ByVal bUseIncl As Boolean, _
                                    ByVal bUseExcl As Boolean, _
                                    ByVal bPermModifyAll As Boolean, _
                                    ByVal bPermModifyOwnList As Boolean, _
                                    ByVal bPermModifyGroup As Boolean)

        Dim oModListDlg As ModifyListDlg = Nothing

        Try
            ' Differs from ModifyLists only by passing iListOwnerUserID, which selects the
            ' ModifyListDlg constructor overload that takes a list owner.
            oModListDlg = New ModifyListDlg(iUserID, iListOwnerUserID, sEnterpriseID, sPracticeID, bAdmin, bUseIncl, bUseExcl, bPermModifyAll, bPermModifyOwnList, bPermModifyGroup)
            oModListDlg.ShowDialog(oParentForm)
        Finally
            If oModListDlg IsNot Nothing Then oModListDlg.Dispose()
            oModListDlg = Nothing
        End Try
    End Sub

    Public Sub SetUsrPatShareTypeFlag(ByVal iUserID As Integer, ByVal sEnterpriseID As String, ByVal sPracticeID As String, _
                                      ByVal bUseInclList As Boolean, ByVal bUseExclList As Boolean)

        ' Forwards the two flags unchanged and always passes True as the last argument.
        InclListAux.SetUsrPatShareFlag(iUserID, sEnterpriseID, sPracticeID, bUseInclList, bUseExclList, True)
    End Sub

    Public Sub ShareIncusionList(ByVal oParentForm As Form, ByVal iUserID As Integer, _
               ByVal sEnterpriseID As String, ByVal sPracticeID As String)

        Dim oShareDlg As ShareInclusionListDlg = Nothing

        Dim oUser As New UserInfoStruct
        Dim oUserInfo As New List(Of UserInfoStruct)

        oUser.UserID = iUserID
        oUser.LoginID = "0"   'as of now it is not set, needs to be set when we go to the Sharing tab
        oUserInfo.Add(oUser)

        ' Unlike the other dialog methods, this catches every exception and reports it with a
        ' message box, so a sharing failure never reaches the caller.
        Try
            oShareDlg = New ShareInclusionListDlg(iUserID, sEnterpriseID, sPracticeID)
            oShareDlg.ShowDialog(oParentForm)
        Catch ex As Exception
            MessageBox.Show(IDS_INCL_LIST_SHARING_PROBLEM, "GalraNo", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If oShareDlg IsNot Nothing Then oShareDlg.Dispose()
            oUser = Nothing
            oUserInfo = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Declared Default, so an instance can be indexed directly, such as lists(5, sEnt, sPrac), to
    ''' read the exclusion flag.
    ''' </summary>
    Default Public ReadOnly Property UseUsrExclusionFlag(ByVal iUserID As Integer, ByVal sEnterpriseID As String, ByVal sPracticeID As String) As Boolean
        Get
            'get the exclusion flag using the Auxilaries class
            Dim bUseIncl, bUseExcl As Boolean

            ' Both locals start False and are filled by GetUsrPatShareFlag; only the exclusion
            ' value is returned, the other is discarded.
            InclListAux.GetUsrPatShareFlag(iUserID, sEnterpriseID, sPracticeID, bUseIncl, bUseExcl)

            Return bUseExcl
        End Get

    End Property

    ''' <summary>
    ''' Not the default member, so it must be named; each read makes the same lookup as the
    ''' exclusion property and returns the inclusion value instead.
    ''' </summary>
    Public ReadOnly Property UseUsrInclusionFlag(ByVal iUserID As Integer, ByVal sEnterpriseID As String, ByVal sPracticeID As String) As Boolean
        Get
            'get the inclusion flag using the Auxiliary class
            Dim bUseIncl, bUseExcl As Boolean

            InclListAux.GetUsrPatShareFlag(iUserID, sEnterpriseID, sPracticeID, bUseIncl, bUseExcl)

            Return bUseIncl
        End Get

    End Property

End Class
