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
    ' a host opens it: the session's database object is started first (DBInitDSN, which stops at 170's
    ' kernel32/advapi32 calls), then the screen is opened with it. Its list fill (LoadTable's
    ' DBLoadArray on sig_events_admin) finds the database object unstarted (error 91 in the database
    ' layer): the screen's error message is the first window and the list stays empty.
    <Fact>
    Public Sub SigEventsListFillStopsAtTheUnstartedDatabase()
        Dim oODBC As New GalraNo.Epm.Components.Odbc.NGEPMCDB()
        Dim started = Record.Exception(Function() oODBC.DBInitDSN("Interface58UD2"))
        Assert.True(TypeOf started Is DllNotFoundException OrElse TypeOf started Is EntryPointNotFoundException, If(started Is Nothing, "no failure", started.ToString()))

        Dim oForms As New MITAREXSystemForms(New GalraNo.Epm.Components.Misc.MITAREXMisc(), oODBC, Nothing, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(), Nothing, Nothing)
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
        Assert.Equal(New String() {"MessageBoxForm", "frmAMSigEvents"}, shown.ToArray())
        Assert.Equal(0, rows)
    End Sub

End Class
