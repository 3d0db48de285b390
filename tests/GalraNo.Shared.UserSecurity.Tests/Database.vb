Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Shared.UserSecurity

' The classes share the sign-on rows and the screens a UI thread: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The local database (db/setup.sh) as the sign-on reaches it: UserSecurityDBClient's DSN, user and
''' password, and the process instance GalraNo.Data logs under. Each test class writes the rows it needs.
''' </summary>
Friend Module Database
    Public Const Dsn As String = "Interface58UD2"
    Public Const DbUser As String = "testuser"
    Public Const DbPassword As String = "<password>"
    Private ReadOnly s_Lock As New Object

    Public Function Open() As DatabaseClient
        SyncLock s_Lock
            If InstanceMgr.ProcessInstance Is Nothing Then
                InstanceMgr.InitializeProcessInstance(New InstanceMgr("GalraNo.Shared.UserSecurity.Tests"))
            End If
            UserSecurityDBClient.DbDsn = Dsn
            UserSecurityDBClient.DbUser = DbUser
            UserSecurityDBClient.DbPwd = DbPassword
            Return New DatabaseClient(InstanceMgr.ProcessInstance, Dsn, DbUser, DbPassword)
        End SyncLock
    End Function

    Public Sub Execute(ByVal db As DatabaseClient, ByVal sql As String, ByVal ParamArray values() As Object)
        Dim pars As New List(Of SmartParam)
        For i As Integer = 0 To values.Length - 1
            pars.Add(New SmartParam("@p" & i, values(i), System.Data.ParameterDirection.Input))
        Next
        db.ExecuteNonQuery(sql, pars.ToArray())
    End Sub

    ''' <summary>A user of practice 0001 (enterprise 00001) in one security group, with the password hashed as the sign-on hashes it.</summary>
    Public Const EnterpriseName As String = "Sign-On Enterprise"
    Public Const PracticeName As String = "Sign-On Practice"

    Public Sub AddUser(ByVal db As DatabaseClient, ByVal userId As Integer, ByVal loginId As String, ByVal password As String, ByVal groupId As Integer)
        Dim hash As String = New GalraNo.Shared.Crypto.SHA1().GetHash(LCase(loginId) & "nghash" & password)
        Execute(db, "DELETE FROM practice WHERE enterprise_id = '00001' AND practice_id = '0001'")
        Execute(db, "DELETE FROM enterprise WHERE enterprise_id = '00001'")
        Execute(db, "INSERT INTO enterprise (enterprise_id, enterprise_name, delete_ind) VALUES ('00001', @p0, 'N')", EnterpriseName)
        Execute(db, "INSERT INTO practice (enterprise_id, practice_id, practice_name, delete_ind) VALUES ('00001', '0001', @p0, 'N')", PracticeName)
        Execute(db, "DELETE FROM user_group_xref WHERE user_id = @p0", userId)
        Execute(db, "DELETE FROM user_mstr WHERE user_id = @p0", userId)
        Execute(db, "DELETE FROM security_groups WHERE group_id = @p0", groupId)
        Execute(db, "INSERT INTO user_mstr (user_id, login_id, password, pin_id, privacy_level, delete_ind, last_name, first_name) VALUES (@p0, @p1, @p2, '', 0, 'N', 'Tester', @p3)", userId, loginId, hash, loginId)
        Execute(db, "INSERT INTO security_groups (group_id, enterprise_id, practice_id, group_name) VALUES (@p0, '00001', '0001', @p1)", groupId, "Group " & groupId)
        Execute(db, "INSERT INTO user_group_xref (user_id, group_id) VALUES (@p0, @p1)", userId, groupId)
    End Sub

    ''' <summary>A system-wide (user -1) preference, as the sign-on reads them.</summary>
    Public Sub SetPreference(ByVal db As DatabaseClient, ByVal preferenceId As Integer, ByVal value As String)
        Execute(db, "DELETE FROM preference_list WHERE user_id = -1 AND preference_id = @p0", preferenceId)
        Execute(db, "INSERT INTO preference_list (user_id, preference_id, preference_value) VALUES (-1, @p0, @p1)", preferenceId, value)
    End Sub
End Module
