Imports System.Reflection
Imports GalraNo.Epm.Components.Preferences

' Issue 52: the practice preferences (200), opened as the menu opens them (MITAREXPreferences.Go in the practice
' mode) for a signed-on user of the test's own practice (EpmSession), read from and saved to the practice's
' preference rows.
Public Class PracticePrefsIssue52Tests

    Private Const UserId As Integer = 95201
    Private Const PracticeId As String = "9521"
    Private Const EnterpriseId As String = "95201"

    ' The practice's preference rows beside practice_misc (which EpmSession makes), as a practice has them.
    Private Shared ReadOnly PrefTables As String() = {"practice_defaults", "practice_forms", "practice_ud", "practice_tasks", "practice_alerts", "practice_budget"}

    Private Shared Function NewSession() As EpmSession
        Dim s As New EpmSession(UserId, PracticeId, EnterpriseId)
        ' The group's template rights (gperms row 5), which the patient info bar page checks.
        s.Exec("INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 5, @p1)", UserId, New String("_"c, 250))
        For Each t In PrefTables
            s.Exec("DELETE FROM " & t & " WHERE practice_id = @p0", PracticeId)
            s.Exec("INSERT INTO " & t & " (practice_id) VALUES (@p0)", PracticeId)
        Next
        s.Exec("DELETE FROM practice_as WHERE practice_id = @p0", PracticeId)
        s.Exec("INSERT INTO practice_as (row_id, practice_id) VALUES ('f5210000-0000-0000-0000-000000000001', @p0)", PracticeId)
        Return s
    End Function

    Private Shared Sub Clean(ByVal s As EpmSession)
        For Each t In PrefTables
            s.Exec("DELETE FROM " & t & " WHERE practice_id = @p0", PracticeId)
        Next
        s.Exec("DELETE FROM practice_as WHERE practice_id = @p0", PracticeId)
    End Sub

    Private Shared Function Member(ByVal o As Object, ByVal name As String) As Object
        Dim flags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim p = o.GetType().GetProperty(name, flags)
        Return If(p IsNot Nothing, p.GetValue(o), o.GetType().GetField(name, flags).GetValue(o))
    End Function

    ''' <summary>
    ''' Runs Go in the practice mode; the screen is handed to onScreen once its load has ended, every message box is
    ''' noted and closed. Returns the messages; failure is the first error Go or a window's event raised.
    ''' </summary>
    Private Shared Function Open(ByVal s As EpmSession, ByVal onScreen As Action(Of Form), ByRef failure As Exception) As List(Of String)
        Dim oPrefs As New MITAREXPreferences(s.Misc, s.Db, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                             New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(s.Misc, s.Db),
                                             New GalraNo.Shared.Licensing.License.ZENREROLicense(s.Misc, s.Db),
                                             s.Security, Nothing)
        oPrefs.Mode = PreferenceMode.ngPracticePreferences
        Dim messages As New List(Of String)
        Dim err As Exception = Nothing
        Dim handled As Boolean = False
        UiDriver.Run(Function()
                         AddHandler Application.ThreadException, Sub(o, a) If err Is Nothing Then err = a.Exception
                         Try
                             oPrefs.Go()
                         Catch ex As Exception
                             If err Is Nothing Then err = ex
                         End Try
                         Return True
                     End Function,
                     Sub(form)
                         Dim text = form.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                         If text IsNot Nothing Then
                             messages.Add(CStr(text.GetValue(form)))
                             form.Close()
                         ElseIf Not handled AndAlso Not Application.OpenForms.Cast(Of Form)().Any(Function(f) f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic) IsNot Nothing) Then
                             handled = True
                             Try
                                 onScreen(form)
                             Catch ex As Exception
                                 If err Is Nothing Then err = ex
                                 form.Close()
                             End Try
                         End If
                     End Sub, 120000)
        failure = err
        Return messages
    End Function

    ' The screen opens as the menu opens it and loads to its end.
    <Fact>
    Public Sub PracticePreferencesOpen()
        Using s = NewSession()
            s.Open()
            Dim shown As String = Nothing
            Dim failure As Exception = Nothing
            Dim messages = Open(s, Sub(form)
                                       shown = form.GetType().Name
                                       CType(Member(form, "cmdCancel"), Button).PerformClick()
                                   End Sub, failure)
            Assert.Null(failure)
            Assert.Empty(messages)
            Assert.Equal("frmPracticePrefs", shown)
            Clean(s)
        End Using
    End Sub

End Class
