Imports System.Data
Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security

''' <summary>
''' A host's session behind the licence check (which refuses at the EPM start and stays in force): the session
''' objects that the EPM start makes (misc, then the database object opened from the INI file and DSN NGProd on
''' the SQL Server stand-in), a user of the local database with a security group holding every right, signed on
''' as the EPM components sign their user on when started on their own (060, 094, 139: LoginByPass with the
''' user and practice that misc holds). The rows are the test's own and go when the session is disposed.
''' </summary>
Friend Class EpmSession
    Implements IDisposable

    Public ReadOnly UserId As Integer
    Public ReadOnly PracticeId As String
    Public ReadOnly EnterpriseId As String
    Public ReadOnly Misc As New MITAREXMisc
    Public ReadOnly Db As New NGEPMCDB
    Public ReadOnly Security As New MITAREXSecurity
    Public ReadOnly Local As DatabaseClient

    ''' <summary>Every right of a permission position: no-permission (64) with view, add, update, delete and print.</summary>
    Private Const AllRights As Char = "_"c

    Public Sub New(ByVal iUserId As Integer, ByVal sPracticeId As String, ByVal sEnterpriseId As String)
        UserId = iUserId
        PracticeId = sPracticeId
        EnterpriseId = sEnterpriseId
        EpmDatabase.Ready()
        Local = New DatabaseClient(New InstanceMgr("GalraNo.Epm.Components.Tests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
        Remove()
        Exec("INSERT INTO enterprise (enterprise_id, enterprise_name, delete_ind) VALUES (@p0, @p1, 'N')", EnterpriseId, "Enterprise " & EnterpriseId)
        Exec("INSERT INTO practice (enterprise_id, practice_id, practice_name, delete_ind) VALUES (@p0, @p1, @p2, 'N')", EnterpriseId, PracticeId, "Practice " & PracticeId)
        Exec("INSERT INTO enterprise_prefs (enterprise_id) VALUES (@p0)", EnterpriseId)
        Exec("INSERT INTO practice_misc (practice_id) VALUES (@p0)", PracticeId)
        ' A master list of the enterprise, so that the database object's master-list cache loads when it opens.
        Exec("INSERT INTO mstr_lists (mstr_list_type, mstr_list_item_id, mstr_list_item_desc, delete_ind, enterprise_id, cache_ind) VALUES ('sys annotation items', @p0, 'Arrow', 'N', @p1, 'Y')", Guid.NewGuid(), EnterpriseId)
        Exec("INSERT INTO user_mstr (user_id, login_id, password, pin_id, privacy_level, delete_ind, last_name, first_name) VALUES (@p0, @p1, '', '', 0, 'N', 'Tester', 'Epm')", UserId, "epm" & UserId)
        Exec("INSERT INTO security_groups (group_id, enterprise_id, practice_id, group_name) VALUES (@p0, @p1, @p2, 'All rights')", UserId, EnterpriseId, PracticeId)
        Exec("INSERT INTO user_group_xref (user_id, group_id) VALUES (@p0, @p0)", UserId)
        For seqno As Integer = 1 To 4
            Exec("INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, @p1, @p2)", UserId, seqno, New String(AllRights, 250))
        Next
    End Sub

    ''' <summary>
    ''' Opens the database and signs the user on. Rows that the database object caches when it opens (code tables,
    ''' master lists) are written before.
    ''' </summary>
    Public Sub Open()
        Misc.User = CStr(UserId)
        Misc.PracticeID = PracticeId
        Misc.EnterpriseID = EnterpriseId
        Db.MMMisc = Misc
        Xunit.Assert.Equal(-1S, Db.DBInitEnvironment())
        Xunit.Assert.True(Security.LoginByPass(UserId, PracticeId))
    End Sub

    Public Sub Exec(ByVal sql As String, ByVal ParamArray values() As Object)
        Dim pars As New List(Of SmartParam)
        For i As Integer = 0 To values.Length - 1
            pars.Add(New SmartParam("@p" & i, values(i), ParameterDirection.Input))
        Next
        Local.ExecuteNonQuery(sql, pars.ToArray())
    End Sub

    ''' <summary>The first column of the first row, or Nothing when no row is found.</summary>
    Public Function Value(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Dim pars As New List(Of SmartParam)
        For i As Integer = 0 To values.Length - 1
            pars.Add(New SmartParam("@p" & i, values(i), ParameterDirection.Input))
        Next
        Dim v = Local.ExecuteSmartValue(sql, pars.ToArray())
        Return If(v.IsNull, Nothing, v.Value)
    End Function

    Private Sub Remove()
        Exec("DELETE FROM gperms WHERE group_id = @p0", UserId)
        Exec("DELETE FROM user_group_xref WHERE user_id = @p0", UserId)
        Exec("DELETE FROM security_groups WHERE group_id = @p0", UserId)
        Exec("DELETE FROM user_mstr WHERE user_id = @p0", UserId)
        Exec("DELETE FROM practice_misc WHERE practice_id = @p0", PracticeId)
        Exec("DELETE FROM practice WHERE practice_id = @p0", PracticeId)
        Exec("DELETE FROM mstr_lists WHERE enterprise_id = @p0", EnterpriseId)
        Exec("DELETE FROM enterprise_prefs WHERE enterprise_id = @p0", EnterpriseId)
        Exec("DELETE FROM enterprise WHERE enterprise_id = @p0", EnterpriseId)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Remove()
        Local.Dispose()
    End Sub

End Class
