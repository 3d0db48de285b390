Imports GalraNo.Epm.Components.SystemForms

' The system-forms entry (235's MITAREXSystemForms) as its callers use it: pick a dialog with
' DisplayForm, Go, then read the answer back (find in a grid) or take the relayed button events
' (find in a report, whose dialog stays open beside the report).
Public Class SystemFormsTests

    Private Const ModeFindSpread As Byte = 19
    Private Const ModeFindReport As Byte = 27

    Private Shared Function NewSystemForms(ByVal form As Byte) As MITAREXSystemForms
        Dim oForms As New MITAREXSystemForms(New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Odbc.NGEPMCDB(), Nothing, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(), Nothing, Nothing)
        oForms.DisplayForm = form
        Return oForms
    End Function

    ' Find in a grid: the text typed (trimmed) and the match-case box come back once Find Next closes the dialog.
    <Fact>
    Public Sub FindInGridReturnsTheTypedText()
        Dim oForms = NewSystemForms(ModeFindSpread)
        UiDriver.Run(Function()
                         oForms.Go()
                         Return True
                     End Function,
                     Sub(form)
                         UiDriver.Find(Of TextBox)(form, "txtFind").Text = "  Smith "
                         UiDriver.Find(Of CheckBox)(form, "chkMatchCase").Checked = True
                         UiDriver.Find(Of Button)(form, "cmdFind").PerformClick()
                     End Sub)
        Assert.Equal("Smith", oForms.FindString)
        Assert.True(oForms.MatchCase)
        Assert.Equal("False", oForms.IsCanceled)
    End Sub

    ' Cancel marks the search as cancelled.
    <Fact>
    Public Sub CancelledFindInGridIsReported()
        Dim oForms = NewSystemForms(ModeFindSpread)
        UiDriver.Run(Function()
                         oForms.Go()
                         Return True
                     End Function,
                     Sub(form) UiDriver.Find(Of Button)(form, "cmdCancel").PerformClick())
        Assert.Equal("True", oForms.IsCanceled)
    End Sub

    ' Find in a report: the dialog opens beside the report screen; Find reaches the caller as
    ' FindButtonClickedEvent with the term in SearchKeyWord, and a finished search with hits
    ' (ReportSearchCount) turns Next on; closing it is relayed as CloseButtonClickedEvent.
    <Fact>
    Public Sub FindInReportRelaysTheButtonsToTheCaller()
        Dim oForms = NewSystemForms(ModeFindReport)
        Dim events As New List(Of String)
        AddHandler oForms.FindButtonClickedEvent, Sub(s, e) events.Add("Find:" & oForms.SearchKeyWord)
        AddHandler oForms.CloseButtonClickedEvent, Sub(s, e) events.Add("Close")
        UiDriver.Run(Function()
                         Using report As New Form()
                             report.Show()
                             oForms.Go()
                             Dim dialog As Form = Application.OpenForms.Cast(Of Form)().First(Function(f) f.Name = "frmFindReport")
                             UiDriver.Find(Of TextBox)(dialog, "txtFind").Text = " balance "
                             UiDriver.Find(Of Button)(dialog, "cmdFind").PerformClick()
                             oForms.ReportSearchCount = 3
                             oForms.OnSearchCompleted()
                             Assert.True(UiDriver.Find(Of Button)(dialog, "cmdNext").Enabled)
                             oForms.OnEscClicked()
                         End Using
                         Return True
                     End Function,
                     Sub(form) form.Close())
        Assert.Equal({"Find:balance", "Close"}, events)
    End Sub

    ' A maintenance screen that lists rows (significant events administration, ModeSigEventsMaint) as
    ' a host opens it: the session's database object is started first (DBInitDSN, which gets past
    ' 170's kernel32/advapi32 calls and stops at its connection, waiting for the SQL Server
    ' stand-in), then the screen is opened with it. Its list fill (LoadTable's DBLoadArray on
    ' sig_events_admin) finds no connection (error 91 in the database layer): the database layer's
    ' error messages come first, then the screen with its list empty.
    <Fact>
    Public Sub SigEventsListFillStopsAtTheUnconnectedDatabase()
        Dim oMisc As New GalraNo.Epm.Components.Misc.MITAREXMisc()
        Dim oODBC As New GalraNo.Epm.Components.Odbc.NGEPMCDB()
        oODBC.MMMisc = oMisc
        Assert.Equal(0S, oODBC.DBInitDSN("Interface58UD2"))

        Dim oForms As New MITAREXSystemForms(oMisc, oODBC, Nothing, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(), Nothing, Nothing)
        oForms.DisplayForm = oForms.ModeSigEventsMaint
        oForms.Mode = SystemFormsSigEventMode.ngSysFormSystemLevelOnly
        Dim shown As New List(Of String)
        Dim rows As Integer = -1
        UiDriver.Run(Function()
                         oForms.Go()
                         Return True
                     End Function,
                     Sub(form)
                         If form.Name <> "frmAMSigEvents" Then
                             shown.Add(form.GetType().Name)
                             form.Close()
                         ElseIf Application.OpenForms.Count = 1 Then
                             shown.Add(form.Name)
                             rows = UiDriver.Find(Of GalraNo.Epm.Components.ListBox.MITAREXListBox)(form, "lstSigEventsAdmin").ListCount
                             form.Close()
                         End If
                     End Sub)
        Assert.Equal("frmAMSigEvents", shown.Last())
        Assert.NotEmpty(shown.Take(shown.Count - 1))
        Assert.All(shown.Take(shown.Count - 1), Sub(name) Assert.Equal("MessageBoxForm", name))
        Assert.Equal(0, rows)
    End Sub

    ' The About dialog's System Info link starts the system information program whose path the
    ' registry holds (HKEY_LOCAL_MACHINE, the MSInfo keys) through advapi32: the key is not there,
    ' so the dialog says the program is unavailable. (The dialog itself opens only with the database:
    ' its load reads the user, the product and the versions through 170, so the link is followed on
    ' the dialog before it is shown.)
    <Fact>
    Public Sub SystemInfoLinkFindsNoProgramInTheRegistry()
        Dim messages As New List(Of String)
        UiDriver.Run(Function()
                         Dim t As Type = GetType(MITAREXSystemForms).Assembly.GetType("GalraNo.Epm.Components.SystemForms.frmAbout")
                         Using oAbout = CType(Activator.CreateInstance(t, New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Odbc.NGEPMCDB(),
                                                                       New GalraNo.Epm.Components.Security.MITAREXSecurity(), New GalraNo.Epm.Components.Playbook.MITAREXPlayBook()), Form)
                             t.GetMethod("StartSysInfo", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oAbout, Nothing)
                         End Using
                         Return True
                     End Function,
                     Sub(form)
                         messages.Add(CStr(form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form)))
                         form.Close()
                     End Sub)
        Assert.Equal(New String() {"System Information Is Unavailable At This Time."}, messages.ToArray())
    End Sub

End Class
