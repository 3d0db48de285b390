Imports System.Reflection
Imports GalraNo.Epm.Components.Preferences

' The appointment preferences (200), started as the EPM host starts them, for a practice that has
' saved no appointment settings (no practice_as row).
Public Class AppointmentPrefsWithoutSettingsTests

    Private Const UserId As Integer = 95391
    Private Const PracticeId As String = "9539"

    ' The practice's appointment increment (key 1107, practice_as.as_def_increment) that the practice has not saved is
    ' a number, 0, from which the screen builds its start times in steps of 15 minutes: 96 times.
    <Fact>
    Public Sub APracticeWithNoAppointmentSettingsGetsStartTimesInStepsOfFifteen()
        Using s As New EpmSession(UserId, PracticeId, "95391")
            s.Exec("DELETE FROM practice_as WHERE practice_id = @p0", PracticeId)
            s.Open()
            Dim oPrefs As New MITAREXPreferences(s.Misc, s.Db, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                                 New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(s.Misc, s.Db),
                                                 New GalraNo.Shared.Licensing.License.ZENREROLicense(s.Misc, s.Db),
                                                 s.Security, Nothing)
            oPrefs.Mode = PreferenceMode.ngAppointmentPreferences
            Dim times As Integer = 0
            Dim messages As New List(Of String)
            Dim failure As Exception = Nothing
            UiDriver.Run(Function()
                             Try
                                 oPrefs.Go()
                             Catch ex As Exception
                                 failure = ex
                             End Try
                             Return True
                         End Function,
                         Sub(form)
                             Dim text = form.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                             If text IsNot Nothing Then
                                 messages.Add(CStr(text.GetValue(form)))
                             Else
                                 Dim combo = form.GetType().GetProperty("cboStartTime", BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
                                 If combo IsNot Nothing Then times = CInt(CallByName(combo.GetValue(form), "ListCount", CallType.Get))
                             End If
                             form.Close()
                         End Sub, 60000)
            Assert.Null(failure)
            Assert.Empty(messages)
            Assert.Equal(96, times)
        End Using
    End Sub

End Class
