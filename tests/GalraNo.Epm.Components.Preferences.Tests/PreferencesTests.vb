Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports GalraNo.Epm.Components.Preferences
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

' The preference screens (200), started as the EPM host starts them: MITAREXPreferences with the
' host's helpers handed in, then Go with a mode, on the local database behind the licence check
' (EpmSession: a signed-on user of the test's own practice). Mono has no WPF printing assembly,
' which the printer preference (148) names, so the stand-in stubs/ReachFramework is copied beside
' the tests. The EDI login test of the practice EDI tab runs through the part's web-service client
' against a local service.
Public Class PreferencesTests

    Private Const UserId As Integer = 94401
    Private Const PracticeId As String = "9441"
    Private Const EnterpriseId As String = "94401"
    Private Const DefaultKey As String = "00000000-0000-0000-0000-000000000000"

    Private Shared Function NewPreferences(ByVal s As EpmSession, ByVal eMode As PreferenceMode) As MITAREXPreferences
        Dim oPrefs As New MITAREXPreferences(s.Misc, s.Db, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                             New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(s.Misc, s.Db),
                                             New GalraNo.Shared.Licensing.License.ZENREROLicense(s.Misc, s.Db),
                                             s.Security, Nothing)
        oPrefs.Mode = eMode
        Return oPrefs
    End Function

    ''' <summary>A control or field of a screen, by its member name.</summary>
    Private Shared Function Member(ByVal o As Object, ByVal name As String) As Object
        Dim flags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim p = o.GetType().GetProperty(name, flags)
        Return If(p IsNot Nothing, p.GetValue(o), o.GetType().GetField(name, flags).GetValue(o))
    End Function

    ''' <summary>
    ''' Runs Go; the screen is handed to onScreen once, every message box is noted and closed. Returns the messages;
    ''' eventError is the first error a window's event raised, as the host's thread-exception handler sees it.
    ''' </summary>
    Private Shared Function Open(ByVal oPrefs As MITAREXPreferences, ByVal onScreen As Action(Of Form), ByRef eventError As Exception) As List(Of String)
        Dim messages As New List(Of String)
        Dim evErr As Exception = Nothing
        Dim handled As Boolean = False
        UiDriver.Run(Function()
                         AddHandler Application.ThreadException, Sub(o, a) If evErr Is Nothing Then evErr = a.Exception
                         oPrefs.Go()
                         Return True
                     End Function,
                     Sub(form)
                         Dim text = form.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                         If text IsNot Nothing Then
                             messages.Add(CStr(text.GetValue(form)))
                             form.Close()
                         ElseIf Not handled AndAlso Not Application.OpenForms.Cast(Of Form)().Any(Function(f) f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic) IsNot Nothing) Then
                             ' A message box the load shows pumps the screen's messages: the screen is handed on
                             ' only once no message box is open, that is once its load has ended.
                             handled = True
                             Try
                                 onScreen(form)
                             Catch ex As Exception
                                 If evErr Is Nothing Then evErr = ex
                                 form.Close()
                             End Try
                         End If
                     End Sub, 60000)
        eventError = evErr
        Return messages
    End Function

    ' The user's preferences are read into the screen and a change is saved to the user's row. A task colour is
    ' saved as the other colours of its list are, red + green*256 + blue*65536 (Blue is 16711680).
    <Fact>
    Public Sub UserPreferencesAreReadAndAChangeIsSaved()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Exec("DELETE FROM epm_user_pref WHERE user_id = @p0", UserId)
            s.Exec("INSERT INTO epm_user_pref (user_id, user_pref_id, fee_ticket_preview_ind, people_lookup_limit) VALUES (@p0, @p1, 'N', 300)", UserId, DefaultKey)
            s.Open()
            Dim limit As Object = Nothing
            Dim eventError As Exception = Nothing
            Try
                Dim messages = Open(NewPreferences(s, PreferenceMode.ngUserPreferences),
                                    Sub(form)
                                        limit = CallByName(Member(form, "_spnLimit_5"), "Value", CallType.Get)
                                        CType(Member(form, "chkFeeTicketPreview"), CheckBox).CheckState = CheckState.Checked
                                        CallByName(Member(form, "cboTasksColor"), "ListIndex", CallType.Let, 1)
                                        CType(Member(form, "cmdOK"), Button).PerformClick()
                                    End Sub, eventError)
                Assert.Empty(messages)
                Assert.Null(eventError)
                Assert.Equal(300, CInt(limit))
                Assert.Equal("Y/300/94401/16711680", s.Value("SELECT fee_ticket_preview_ind || '/' || people_lookup_limit || '/' || modified_by || '/' || tasks_forecolor FROM epm_user_pref WHERE user_id = @p0", UserId))
            Finally
                s.Exec("DELETE FROM epm_user_pref WHERE user_id = @p0", UserId)
            End Try
        End Using
    End Sub

    ' A user with no preference row yet: the first OK inserts it with the default mail choice and the diagnosis
    ' category flag.
    <Fact>
    Public Sub AFirstSaveStoresTheMailDefaultAndTheDiagnosisCategoryFlag()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Exec("DELETE FROM epm_user_pref WHERE user_id = @p0", UserId)
            s.Open()
            Dim eventError As Exception = Nothing
            Try
                Dim messages = Open(NewPreferences(s, PreferenceMode.ngUserPreferences),
                                    Sub(form)
                                        CType(Member(form, "_optDefaultMail_1"), RadioButton).Checked = True
                                        CType(Member(form, "chkDiagCategory"), CheckBox).CheckState = CheckState.Checked
                                        CType(Member(form, "cmdOK"), Button).PerformClick()
                                    End Sub, eventError)
                Assert.Empty(messages)
                Assert.Null(eventError)
                Assert.Equal("Y/Y", s.Value("SELECT mail_default_outlook_ind || '/' || def_dx_category_ind FROM epm_user_pref WHERE user_id = @p0", UserId))
            Finally
                s.Exec("DELETE FROM epm_user_pref WHERE user_id = @p0", UserId)
            End Try
        End Using
    End Sub

    ' The user's appointment preferences are read into the screen and a change is saved to them.
    <Fact>
    Public Sub AppointmentPreferencesAreReadAndAChangeIsSaved()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Exec("DELETE FROM as_prefs WHERE user_id = @p0", UserId)
            s.Exec("INSERT INTO as_prefs (practice_id, user_id, user_pref_id, as_appointment_conf_ind, as_kept_appts_ind) VALUES (@p0, @p1, @p2, 'Y', 'N')", PracticeId, UserId, DefaultKey)
            ' The practice's appointment increment, which the screen builds its start-time list from (practice_as).
            s.Exec("INSERT INTO practice_as (row_id, practice_id, as_def_increment) VALUES ('f4410000-0000-0000-0000-000000000001', @p0, '15')", PracticeId)
            s.Open()
            Dim confirmed As Boolean = False
            Dim eventError As Exception = Nothing
            Try
                Dim messages = Open(NewPreferences(s, PreferenceMode.ngAppointmentPreferences),
                                    Sub(form)
                                        confirmed = CType(Member(form, "chkAppConf"), CheckBox).Checked
                                        CType(Member(form, "chkKeptAppts"), CheckBox).CheckState = CheckState.Checked
                                        CType(Member(form, "cmdOK"), Button).PerformClick()
                                    End Sub, eventError)
                Assert.Empty(messages)
                Assert.Null(eventError)
                Assert.True(confirmed)
                Assert.Equal("Y/Y", s.Value("SELECT as_appointment_conf_ind || '/' || as_kept_appts_ind FROM as_prefs WHERE user_id = @p0", UserId))
            Finally
                s.Exec("DELETE FROM as_prefs WHERE user_id = @p0", UserId)
                s.Exec("DELETE FROM practice_as WHERE practice_id = @p0", PracticeId)
            End Try
        End Using
    End Sub

    ' The enterprise's preferences are read into the screen, which loads to its end (its card-processing grid too).
    <Fact>
    Public Sub EnterprisePreferencesAreRead()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Exec("UPDATE enterprise_prefs SET self_pay_description = 'Cash patient' WHERE enterprise_id = @p0", EnterpriseId)
            s.Open()
            Dim label As String = Nothing
            Dim eventError As Exception = Nothing
            Open(NewPreferences(s, PreferenceMode.ngEnterprisePreferences),
                 Sub(form)
                     label = CType(Member(form, "txtSelfPay"), Control).Text
                     CType(Member(form, "cmdCancel"), Button).PerformClick()
                 End Sub, eventError)
            Assert.Equal("Cash patient", label)
            Assert.Null(eventError)
        End Using
    End Sub

    ' A mode that matches no screen opens none: Go shows only its message.
    <Fact>
    Public Sub AnUnsetModeShowsOnlyTheMessage()
        Dim oMisc As New MITAREXMisc()
        Dim oPrefs As New MITAREXPreferences(oMisc, New NGEPMCDB(), New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(), Nothing, Nothing, Nothing, Nothing)
        Dim shown As New List(Of String)
        UiDriver.Run(Function()
                         oPrefs.Go()
                         Return True
                     End Function,
                     Sub(form)
                         shown.Add(form.GetType().Name)
                         form.Close()
                     End Sub)
        Assert.Equal(New String() {"MessageBoxForm"}, shown.ToArray())
    End Sub

    ' A local EDI web service answering each request with the given status and SOAP body; the
    ' requests' SOAPAction headers and bodies are kept.
    Private Class EdiService
        Implements IDisposable
        Private ReadOnly moListener As New HttpListener()
        Public ReadOnly Url As String
        Public ReadOnly Actions As New List(Of String)
        Public ReadOnly Bodies As New List(Of String)

        Public Sub New(ByVal iPort As Integer, ByVal iStatus As Integer, ByVal sAnswer As String)
            Url = "http://127.0.0.1:" & iPort & "/ws/EDIWebService.asmx"
            moListener.Prefixes.Add("http://127.0.0.1:" & iPort & "/")
            moListener.Start()
            Dim t As New Threading.Thread(
                Sub()
                    Try
                        While moListener.IsListening
                            Dim ctx = moListener.GetContext()
                            Actions.Add(ctx.Request.Headers("SOAPAction"))
                            Using r As New StreamReader(ctx.Request.InputStream)
                                Bodies.Add(r.ReadToEnd())
                            End Using
                            Dim b = Encoding.UTF8.GetBytes(sAnswer)
                            ctx.Response.StatusCode = iStatus
                            ctx.Response.ContentType = "text/xml; charset=utf-8"
                            ctx.Response.OutputStream.Write(b, 0, b.Length)
                            ctx.Response.Close()
                        End While
                    Catch
                    End Try
                End Sub)
            t.IsBackground = True
            t.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            moListener.Stop()
            moListener.Close()
        End Sub
    End Class

    Private Const Envelope As String = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>{0}</soap:Body></soap:Envelope>"

    ' The EDI tab's login test: the four login values go to the service's TestLogin operation and
    ' its answer comes back as the result.
    <Fact>
    Public Sub EdiLoginTestSendsTheLoginAndReturnsTheAnswer()
        Using svc As New EdiService(18201, 200, String.Format(Envelope, "<TestLoginResponse xmlns=""http://ws.edi.example/""><TestLoginResult>true</TestLoginResult></TestLoginResponse>"))
            Dim oFT As New GalraNoEDI.FileTransfer()
            oFT.Url = svc.Url
            Assert.True(oFT.TestLogin("ACC1", "user1", "0001", "pw"))
            Assert.Equal("""http://ws.edi.example/TestLogin""", svc.Actions.Single())
            Assert.Contains("<account>ACC1</account><user>user1</user><practice>0001</practice><password>pw</password>", svc.Bodies.Single())
        End Using
    End Sub

    ' A refused login is a SOAP fault: it is raised out of TestLogin, not returned as False.
    <Fact>
    Public Sub EdiLoginTestRaisesTheServiceFault()
        Using svc As New EdiService(18202, 500, String.Format(Envelope, "<soap:Fault><faultcode>soap:Server</faultcode><faultstring>Invalid login</faultstring></soap:Fault>"))
            Dim oFT As New GalraNoEDI.FileTransfer()
            oFT.Url = svc.Url
            Dim ex = Assert.ThrowsAny(Of System.Web.Services.Protocols.SoapException)(Function() oFT.TestLogin("ACC1", "user1", "0001", "bad"))
            Assert.Contains("Invalid login", ex.Message)
        End Using
    End Sub

End Class
