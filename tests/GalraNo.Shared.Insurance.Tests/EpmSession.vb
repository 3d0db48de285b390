Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

''' <summary>
''' The session objects that the EPM start makes (modMain.Start, modCommon): misc and the database object opened from
''' the INI file and DSN on the SQL Server stand-in, the playbook, the licence object, significant events and event
''' settings; past the login (whose licence check refuses here) misc holds the user, enterprise and practice that the
''' login chose, and the security object is logged in for them as the components log in (LoginByPass). The user,
''' enterprise and practice are rows of the test's own, written here and removed on Dispose.
''' </summary>
Friend Class EpmSession
    Implements IDisposable

    Public ReadOnly EnterpriseId As String
    Public ReadOnly PracticeId As String
    Public ReadOnly UserId As Integer
    Public ReadOnly Misc As MITAREXMisc
    Public ReadOnly ODBC As NGEPMCDB
    Public ReadOnly PlayBook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook
    Public ReadOnly License As GalraNo.[Shared].Licensing.License.ZENREROLicense
    Public ReadOnly Security As GalraNo.Epm.Components.Security.MITAREXSecurity
    Public ReadOnly SigEvents As GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents
    Public ReadOnly EventSettings As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings
    Private ReadOnly m_Local As DatabaseClient

    ''' <param name="practiceId">The test's own practice (four digits); the enterprise id and the user id are "9" followed by it.</param>
    Public Sub New(ByVal practiceId As String)
        EpmDatabase.Ready()
        LocalDirectory()
        Me.PracticeId = practiceId
        EnterpriseId = "9" & practiceId
        UserId = CInt("9" & practiceId)
        m_Local = New DatabaseClient(New InstanceMgr("GalraNo.Epm.Session"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
        RemoveUser()
        Exec("INSERT INTO enterprise (enterprise_id, enterprise_name, delete_ind) VALUES (@p0, @p1, 'N')", EnterpriseId, "Enterprise " & EnterpriseId)
        Exec("INSERT INTO practice (enterprise_id, practice_id, practice_name, delete_ind) VALUES (@p0, @p1, @p2, 'N')", EnterpriseId, practiceId, "Practice " & practiceId)
        Exec("INSERT INTO enterprise_prefs (enterprise_id) VALUES (@p0)", EnterpriseId)
        Exec("INSERT INTO user_mstr (user_id, login_id, password, pin_id, privacy_level, delete_ind, last_name, first_name) VALUES (@p0, @p1, '', '', 0, 'N', 'User', 'Test')", UserId, "epm" & practiceId)
        Exec("INSERT INTO security_groups (group_id, enterprise_id, practice_id, group_name) VALUES (@p0, @p1, @p2, 'EPM tests')", UserId, EnterpriseId, practiceId)
        Exec("INSERT INTO user_group_xref (user_id, group_id) VALUES (@p0, @p0)", UserId)

        Misc = New MITAREXMisc
        ODBC = New NGEPMCDB
        ODBC.MMMisc = Misc
        If ODBC.DBInitEnvironment() <> -1 Then Throw New InvalidOperationException("The EPM database did not open.")
        ' As the components' own database start (modODBCLayer.InitODBC) follows it: the INI settings (log files...).
        Misc.LoadMicroMedINICache()
        Misc.User = CStr(UserId)
        Misc.EnterpriseID = EnterpriseId
        Misc.PracticeID = practiceId
        Misc.PracticeName = "Practice " & practiceId
        PlayBook = New GalraNo.Epm.Components.Playbook.MITAREXPlayBook
        License = New GalraNo.[Shared].Licensing.License.ZENREROLicense(Misc, ODBC)
        Security = New GalraNo.Epm.Components.Security.MITAREXSecurity
        If Not Security.LoginByPass(UserId, practiceId) Then Throw New InvalidOperationException("The session's user did not log in.")
        SigEvents = New GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents(Misc, ODBC)
        EventSettings = New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(Misc, ODBC)
    End Sub

    ''' <summary>
    ''' The INI file's local directory, as an installation names it (a Windows path ending in a backslash): the
    ''' error and exception logs go there.
    ''' </summary>
    Private Shared Sub LocalDirectory()
        Dim ini As String = IO.Path.Combine(Environment.GetEnvironmentVariable("WINDIR"), "NGConfig.INI")
        If Not IO.File.ReadAllText(ini).Contains("[ENVIRONMENT]") Then
            IO.File.AppendAllLines(ini, New String() {"[ENVIRONMENT]", "LocalDirectory=" & Environment.GetEnvironmentVariable("WINDIR") & "\"})
        End If
    End Sub

    ''' <summary>Runs a statement on the local database with the values as parameters @p0, @p1, ...</summary>
    Public Sub Exec(ByVal sql As String, ByVal ParamArray values() As Object)
        m_Local.ExecuteNonQuery(sql, Params(values))
    End Sub

    ''' <summary>The first column of the first row, or Nothing.</summary>
    Public Function Value(ByVal sql As String, ByVal ParamArray values() As Object) As String
        Dim v As SmartValue = m_Local.ExecuteSmartValue(sql, Params(values))
        Return If(v Is Nothing OrElse v.IsNull, Nothing, v.GetString())
    End Function

    Private Shared Function Params(ByVal values() As Object) As SmartParam()
        Dim pars As New List(Of SmartParam)
        For i As Integer = 0 To values.Length - 1
            pars.Add(New SmartParam("@p" & i, values(i), System.Data.ParameterDirection.Input))
        Next
        Return pars.ToArray()
    End Function

    Private Sub RemoveUser()
        Exec("DELETE FROM user_group_xref WHERE user_id = @p0", UserId)
        Exec("DELETE FROM user_mstr WHERE user_id = @p0", UserId)
        Exec("DELETE FROM security_groups WHERE group_id = @p0", UserId)
        Exec("DELETE FROM practice WHERE practice_id = @p0", PracticeId)
        Exec("DELETE FROM enterprise_prefs WHERE enterprise_id = @p0", EnterpriseId)
        Exec("DELETE FROM enterprise WHERE enterprise_id = @p0", EnterpriseId)
    End Sub

    ''' <summary>
    ''' Runs a call as the program runs it, answering each window it opens with <paramref name="step"/>; a message box
    ''' (whose text Mono keeps in a private field) is recorded and answered with the button that
    ''' <paramref name="answer"/> names for its text, else closed. Returns the messages.
    ''' </summary>
    Public Shared Function Messages(ByVal [call] As Action, Optional ByVal [step] As Action(Of Form) = Nothing,
                                    Optional ByVal answer As Func(Of String, String) = Nothing) As List(Of String)
        Dim shown As New List(Of String)
        UiDriver.Run(Function()
                         [call]()
                         Return True
                     End Function,
                     Sub(form)
                         Dim text = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                         If text IsNot Nothing Then
                             Dim message As String = CStr(text.GetValue(form))
                             shown.Add(message)
                             Dim button As String = If(answer Is Nothing, Nothing, answer(message))
                             Dim found = form.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = button)
                             If found IsNot Nothing Then found.PerformClick() Else form.Close()
                         ElseIf [step] IsNot Nothing Then
                             If Settled(form) Then [step](form)
                         Else
                             shown.Add(form.Name)
                             form.Close()
                         End If
                     End Sub)
        Return shown
    End Function

    ''' <summary>
    ''' Whether a form has finished opening (Mono marks it once its Shown event was raised; a screen's Load can show
    ''' messages, during which the form is already visible) and no window opened after it is open.
    ''' </summary>
    Public Shared Function Settled(ByVal form As Form) As Boolean
        Dim shown = GetType(Form).GetField("shown_raised", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        If shown IsNot Nothing AndAlso Not CBool(shown.GetValue(form)) Then Return False
        Dim open = Application.OpenForms.Cast(Of Form)().ToList()
        Return Not open.Skip(open.IndexOf(form) + 1).Any(Function(other) other.Visible)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveUser()
        ODBC.DBDisconnect()
        m_Local.Dispose()
    End Sub

End Class
