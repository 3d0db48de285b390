Imports System.IO
Imports System.Net
Imports System.Text
Imports GalraNo.Epm.Components.Preferences
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

' The preference screens (200), started as the EPM host starts them: MITAREXPreferences with the
' host's helpers handed in, then Go with a mode. Mono has no WPF printing assembly, which the printer
' preference (148) names, so the stand-in stubs/ReachFramework is copied beside the tests. Without a
' sign-on or licence database each screen stops at its first security or licence check, before the
' EPM database object (170), whose start needs Windows, is used. The EDI login test of the practice
' EDI tab runs through the part's web-service client against a local service.
Public Class PreferencesTests

    Private Shared Function NewPreferences(ByVal eMode As PreferenceMode) As MITAREXPreferences
        Dim oMisc As New MITAREXMisc()
        Dim oODBC As New NGEPMCDB()
        Dim oPrefs As New MITAREXPreferences(oMisc, oODBC, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                             New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(oMisc, oODBC),
                                             New GalraNo.Shared.Licensing.License.ZENREROLicense(True),
                                             New GalraNo.Epm.Components.Security.MITAREXSecurity(),
                                             Nothing)
        oPrefs.Mode = eMode
        Return oPrefs
    End Function

    ' Runs Go on a UI thread, closing each window it opens; returns the captions of the windows open
    ' on screen or when an event of theirs failed, the first error a window's event raised (as the
    ' host's thread-exception handler sees it) and the error Go itself ended with.
    Private Shared Function Open(ByVal oPrefs As MITAREXPreferences, ByRef eventError As Exception, ByRef goError As Exception) As List(Of String)
        Dim shown As New List(Of String)
        Dim evErr As Exception = Nothing
        Dim goErr As Exception = Nothing
        Dim thread As New Threading.Thread(
            Sub()
                AddHandler Application.ThreadException, Sub(s, a)
                                                            If evErr Is Nothing Then evErr = a.Exception
                                                            For Each f As Form In Application.OpenForms
                                                                If Not shown.Contains(f.Text) Then shown.Add(f.Text)
                                                            Next
                                                        End Sub
                Dim timer As New Timer With {.Interval = 200}
                AddHandler timer.Tick, Sub()
                                           For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                               If f.Visible Then
                                                   If Not shown.Contains(f.Text) Then shown.Add(f.Text)
                                                   f.Close()
                                               End If
                                           Next
                                       End Sub
                timer.Start()
                Try
                    oPrefs.Go()
                Catch ex As Exception
                    goErr = ex
                End Try
                timer.Stop()
            End Sub)
        thread.SetApartmentState(Threading.ApartmentState.STA)
        thread.IsBackground = True
        thread.Start()
        Assert.True(thread.Join(60000), "The windows did not close in time.")
        eventError = evErr
        goError = goErr
        Return shown
    End Function

    ' The user preferences screen opens; its load stops at the update-access check of the user
    ' preferences module, as no user is signed on (the token holds no rights).
    <Fact>
    Public Sub UserPreferencesOpenAndStopAtTheAccessCheck()
        Dim eventError As Exception = Nothing, goError As Exception = Nothing
        Dim shown = Open(NewPreferences(PreferenceMode.ngUserPreferences), eventError, goError)
        Assert.Equal("User Preferences", shown.First())
        Assert.IsType(Of NullReferenceException)(eventError)
        Assert.Contains("CheckModuleUpdateAccess", eventError.StackTrace)
    End Sub

    ' The enterprise preferences screen opens; its load stops at the licence check of the products
    ' it shows, which finds no licence (the check stays in force).
    <Fact>
    Public Sub EnterprisePreferencesOpenAndStopAtTheLicenceCheck()
        Dim eventError As Exception = Nothing, goError As Exception = Nothing
        Dim shown = Open(NewPreferences(PreferenceMode.ngEnterprisePreferences), eventError, goError)
        Assert.Equal("Enterprise Preferences", shown.First())
        Assert.NotNull(eventError)
        Assert.Contains("ZENREROLicense.ValidateLicense", eventError.StackTrace)
    End Sub

    ' The appointment preferences check the multi-view operation before the screen is made: with no
    ' sign-on database that check fails and no window opens.
    <Fact>
    Public Sub AppointmentPreferencesStopAtTheOperationCheckWithoutAWindow()
        Dim eventError As Exception = Nothing, goError As Exception = Nothing
        Dim shown = Open(NewPreferences(PreferenceMode.ngAppointmentPreferences), eventError, goError)
        Assert.Empty(shown)
        Assert.IsType(Of GalraNo.Data.SmartDBException)(goError)
        Assert.Contains("MITAREXSecurity.CheckOperation", goError.StackTrace)
    End Sub

    ' A mode that matches no screen opens none: Go shows only its message.
    <Fact>
    Public Sub AnUnsetModeShowsOnlyTheMessage()
        Dim eventError As Exception = Nothing, goError As Exception = Nothing
        Dim shown = Open(NewPreferences(CType(0, PreferenceMode)), eventError, goError)
        Assert.Equal(1, shown.Count)
        Assert.Null(eventError)
        Assert.Null(goError)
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
