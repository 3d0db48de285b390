Imports GalraNo.Core
Imports GalraNo.Data

' The EPM program's start (GalraNo.Epm.MainApplication).
Public Class PersonLookupStartTests

    Private Const UserId As Integer = 93401
    Private Const Login As String = "epm.starter"
    Private Const UserPassword As String = "Epm#Start1"
    Private Const EnterpriseName As String = "EPM Start Enterprise"
    Private Const PracticeName As String = "EPM Start Practice"

    Private Shared Sub Exec(ByVal db As DatabaseClient, ByVal sql As String, ByVal ParamArray values() As Object)
        Dim pars As New List(Of SmartParam)
        For i As Integer = 0 To values.Length - 1
            pars.Add(New SmartParam("@p" & i, values(i), System.Data.ParameterDirection.Input))
        Next
        db.ExecuteNonQuery(sql, pars.ToArray())
    End Sub

    ''' <summary>The user's rows in the local database: removed, then written again unless <paramref name="remove"/>.</summary>
    Private Shared Sub User(ByVal remove As Boolean)
        Using db As New DatabaseClient(New InstanceMgr("GalraNo.Shared.PersonLookup.Tests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
            Exec(db, "DELETE FROM user_group_xref WHERE user_id = @p0", UserId)
            Exec(db, "DELETE FROM user_mstr WHERE user_id = @p0", UserId)
            Exec(db, "DELETE FROM security_groups WHERE group_id = @p0", UserId)
            Exec(db, "DELETE FROM practice WHERE practice_id = '9341'")
            Exec(db, "DELETE FROM enterprise WHERE enterprise_id = '93401'")
            If remove Then Return
            Exec(db, "INSERT INTO enterprise (enterprise_id, enterprise_name, delete_ind) VALUES ('93401', @p0, 'N')", EnterpriseName)
            Exec(db, "INSERT INTO practice (enterprise_id, practice_id, practice_name, delete_ind) VALUES ('93401', '9341', @p0, 'N')", PracticeName)
            Exec(db, "INSERT INTO user_mstr (user_id, login_id, password, pin_id, privacy_level, delete_ind, last_name, first_name) VALUES (@p0, @p1, @p2, '', 0, 'N', 'Starter', 'Epm')",
                 UserId, Login, New GalraNo.Shared.Crypto.SHA1().GetHash(Login & "nghash" & UserPassword))
            Exec(db, "INSERT INTO security_groups (group_id, enterprise_id, practice_id, group_name) VALUES (@p0, '93401', '9341', 'EPM start')", UserId)
            Exec(db, "INSERT INTO user_group_xref (user_id, group_id) VALUES (@p0, @p0)", UserId)
        End Using
    End Sub

    ' Sub Main's path on the SQL Server stand-in: the session objects modCommon holds are made in order, the
    ' database opens from the INI file and DSN, 110's login screen shows, a wrong password is refused with the
    ' screen's message, and the right one (a user of the local database) reaches the licence check, which refuses.
    <Fact>
    Public Sub StartOpensTheDatabaseAndTheLoginRefusesAWrongPasswordAndTheLicenceARightOne()
        EpmDatabase.Ready()
        User(False)
        Dim messages As New List(Of String)
        Dim logins As Integer = 0
        Dim failure As Exception = Nothing
        Dim started As Boolean = UiDriver.Run(Function() GalraNo.Epm.MainApplication.modMain.Start(),
            Sub(form)
                Dim text = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                If text IsNot Nothing Then
                    messages.Add(CStr(text.GetValue(form)))
                    form.Close()
                ElseIf form.Name = "frmLogonSecure" AndAlso logins = messages.Count AndAlso logins < 2 Then
                    Try
                        Dim cboEnterprise = CType(form.Controls.Find("cboEnterprise", True)(0), ComboBox)
                        cboEnterprise.SelectedIndex = cboEnterprise.Items.IndexOf(EnterpriseName)
                        Dim cboPractice = CType(form.Controls.Find("cboPractice", True)(0), ComboBox)
                        cboPractice.SelectedIndex = cboPractice.Items.IndexOf(PracticeName)
                        form.Controls.Find("txtUserName", True)(0).Text = Login
                        form.Controls.Find("txtPassword", True)(0).Text = If(logins = 0, "wrong", UserPassword)
                        logins += 1
                        CType(form.Controls.Find("btnLogon", True)(0), Button).PerformClick()
                    Catch ex As Exception
                        failure = ex
                        form.Close()
                    End Try
                ElseIf form.Name = "frmLogonSecure" AndAlso messages.Exists(Function(m) m.Contains("License Validation Failed")) Then
                    messages.Add("closed " & form.Name)
                    form.Close()
                ElseIf form.Name <> "frmLogonSecure" Then
                    messages.Add(form.Name)
                    form.Close()
                End If
            End Sub)
        User(True)
        Assert.Null(failure)
        Assert.False(started)
        Assert.Same(GalraNo.Epm.MainApplication.Common.modCommon.gcMisc, GalraNo.Epm.MainApplication.Common.modCommon.gcODBC.MMMisc)
        Assert.NotNull(GalraNo.Epm.MainApplication.Common.modCommon.gcLicense)
        Assert.Equal(2, logins)
        Assert.Equal("Invalid login attempt. Please try again.", messages(0))
        Assert.Contains(messages, Function(m) m.Contains("License Validation Failed"))
    End Sub

End Class
