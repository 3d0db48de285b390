Imports GalraNo.Epm.Components.SystemForms

' The system-forms entry (235's MITAREXSystemForms) as its callers use it: pick a dialog with
' DisplayForm, Go, then read the answer back (find in a grid) or take the relayed button events
' (find in a report, whose dialog stays open beside the report). The dialogs that read and write
' rows run on the local database behind the licence check (EpmSession: a signed-on user of the
' test's own practice).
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

    ' Find in a report closed with Esc opens again on the next Go.
    <Fact>
    Public Sub FindInReportOpensAgainAfterEsc()
        Dim oForms = NewSystemForms(ModeFindReport)
        Dim reopened As Boolean = False
        UiDriver.Run(Function()
                         Using report As New Form()
                             report.Show()
                             oForms.Go()
                             oForms.OnEscClicked()
                             oForms.Go()
                             reopened = Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Name = "frmFindReport")
                             If reopened Then oForms.OnEscClicked()
                         End Using
                         Return True
                     End Function,
                     Sub(form) form.Close())
        Assert.True(reopened)
    End Sub

    Private Const UserId As Integer = 94402
    Private Const PracticeId As String = "9442"
    Private Const EnterpriseId As String = "94402"

    Private Shared Function NewSystemForms(ByVal s As EpmSession, ByVal form As Byte) As MITAREXSystemForms
        Dim oForms As New MITAREXSystemForms(s.Misc, s.Db, s.Security, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(), New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(s.Misc, s.Db), Nothing)
        oForms.DisplayForm = form
        Return oForms
    End Function

    ''' <summary>A control or field of a dialog, by its member name.</summary>
    Private Shared Function Member(ByVal o As Object, ByVal name As String) As Object
        Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
        Dim p = o.GetType().GetProperty(name, flags)
        Return If(p IsNot Nothing, p.GetValue(o), o.GetType().GetField(name, flags).GetValue(o))
    End Function

    ''' <summary>
    ''' Runs Go on the session; the dialog is handed to onDialog once its load has ended (no message box open), every
    ''' message box is noted and closed; a dialog still open after onDialog is closed. Returns the messages. The windows
    ''' shown are disposed on their thread once Go returns (a closed modal window is not, and Mono's finalizer would lay
    ''' it out on its own thread).
    ''' </summary>
    Private Shared Function Open(ByVal oForms As MITAREXSystemForms, ByVal onDialog As Action(Of Form)) As List(Of String)
        Dim messages As New List(Of String)
        Dim handled As Boolean = False
        Dim shown As New List(Of Form)
        Dim text = Function(f As Form) f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        UiDriver.Run(Function()
                         oForms.Go()
                         shown.ForEach(Sub(f) f.Dispose())
                         Return True
                     End Function,
                     Sub(form)
                         If Not shown.Contains(form) Then shown.Add(form)
                         If text(form) IsNot Nothing Then
                             messages.Add(CStr(text(form).GetValue(form)))
                             form.Close()
                         ElseIf Not handled AndAlso Not Application.OpenForms.Cast(Of Form)().Any(Function(f) text(f) IsNot Nothing) Then
                             handled = True
                             onDialog(form)
                             If Not form.IsDisposed AndAlso form.Visible Then form.Close()
                         End If
                     End Sub)
        Return messages
    End Function

    ' The About box shows the installed EPM version, the signed-on user and the user's groups from the database.
    <Fact>
    Public Sub AboutShowsTheVersionAndTheSignedOnUser()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Exec("INSERT INTO version (product_id, description, version, create_timestamp) VALUES ('EPM', 'EPM 94402 build', '5.8', now() + interval '1 day')")
            s.Open()
            Try
                Dim labels As String() = Nothing
                Dim messages = Open(NewSystemForms(s, 1), Sub(form)
                                                              labels = {CType(Member(form, "lblDFileVersion"), Label).Text, CType(Member(form, "lblDUser"), Label).Text, CType(Member(form, "lblDRole"), Label).Text}
                                                              form.Close()
                                                          End Sub)
                Assert.Empty(messages)
                Assert.Equal("EPM 94402 build", labels(0))
                Assert.StartsWith("Epm", labels(1))
                Assert.EndsWith("(94402)", labels(1))
                Assert.Equal("All rights", labels(2))
            Finally
                s.Exec("DELETE FROM version WHERE description = 'EPM 94402 build'")
            End Try
        End Using
    End Sub

    ' The new-note dialog opens on the user's default note editor (Microsoft Word, a code of the note editor list)
    ' and lists Word's templates that are live and have a query; OK with a subject gives the subject and the template
    ' chosen back to the caller.
    <Fact>
    Public Sub NoteDialogGivesBackTheSubjectAndTheWordTemplate()
        Const TemplateId As String = "f4420000-0000-0000-0000-000000000001"
        Const ImageId As String = "f4420000-0000-0000-0000-0000000000a1"
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Exec("INSERT INTO code_tables (code_type, code, description, delete_ind) VALUES ('note_editor', '1', 'Microsoft Word', 'N'), ('note_editor', '2', 'WordPad', 'N')")
            s.Exec("INSERT INTO epm_user_pref (user_id, user_pref_id, def_note_editor) VALUES (@p0, @p1, '1')", UserId, Guid.NewGuid())
            s.Exec("INSERT INTO images (image_id, practice_id, image_type, file_name, compressed_ind, image_data) VALUES (@p0, @p1, 'doc', 'referral.doc', 'N', convert_to('Dear colleague', 'UTF8'))", ImageId, PracticeId)
            s.Exec("INSERT INTO note_templates (note_template_id, image_id, description, sql_statement, delete_ind) VALUES (@p0, @p1, 'Referral letter', 'select 1', 'N'), (@p2, @p1, 'Old letter', 'select 1', 'Y'), (@p3, @p1, 'No query', '', 'N')",
                   TemplateId, ImageId, Guid.NewGuid().ToString(), Guid.NewGuid().ToString())
            ' The process reads the code tables again only two minutes after its last read (a shared timer): as then.
            GetType(GalraNo.Epm.Components.Odbc.NGEPMCDB).Assembly.GetType("GalraNo.Epm.Components.Odbc.NGEPMCDBADO").GetField("mlCTTimer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, 0)
            s.Open()
            Try
                Dim oForms = NewSystemForms(s, 12)
                Dim templates As Integer = -1
                Dim messages = Open(oForms, Sub(form)
                                                templates = CInt(CallByName(Member(form, "lstTemplate"), "ListCount", CallType.Get))
                                                CType(Member(form, "txtSubject"), Control).Text = " Referral "
                                                CType(Member(form, "cmdOK"), Button).PerformClick()
                                            End Sub)
                Assert.Empty(messages)
                Assert.Equal(1, templates)
                Assert.Equal("1", oForms.EditorEnum)
                Assert.Equal("1", oForms.StatusNoteDialog)
                Assert.Equal("Referral", oForms.NoteSubject)
                Assert.Equal(TemplateId, oForms.TemplateID)
            Finally
                s.Exec("DELETE FROM note_templates WHERE image_id = @p0", ImageId)
                s.Exec("DELETE FROM images WHERE image_id = @p0", ImageId)
                s.Exec("DELETE FROM epm_user_pref WHERE user_id = @p0", UserId)
                s.Exec("DELETE FROM code_tables WHERE code_type = 'note_editor'")
            End Try
        End Using
    End Sub

    ' A new account note is saved for its source with the subject (as the subject box shows it), the text, and the
    ' user who wrote it.
    <Fact>
    Public Sub AccountNoteIsSaved()
        Const SourceId As String = "a4420000-0000-0000-0000-00000000000a"
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Open()
            Try
                Dim oForms = NewSystemForms(s, 16)
                oForms.NoteMode = SystemFormsNoteMode.ngSysFormNewAccountNote
                oForms.SourceID = SourceId
                oForms.SourceType = "A"
                Dim messages = Open(oForms, Sub(form)
                                                CType(Member(form, "txtSubjectBox"), Control).Text = "Called about bill"
                                                CType(Member(form, "txtNoteEntry"), TextBox).Text = "Will pay on Friday."
                                                CType(Member(form, "cmdOK"), Button).PerformClick()
                                            End Sub)
                Assert.Empty(messages)
                Assert.Equal(3011S, oForms.StatusNotes)
                Assert.Equal("Called About Bill/Will pay on Friday./A/94402", s.Value("SELECT subject || '/' || description || '/' || source_type || '/' || created_by FROM account_notes WHERE practice_id = @p0 AND source_id = @p1", PracticeId, SourceId))
            Finally
                s.Exec("DELETE FROM account_notes WHERE practice_id = @p0", PracticeId)
            End Try
        End Using
    End Sub

    ' The history of a significant event with no before or after value shows the event's message as the note.
    <Fact>
    Public Sub HistoryOfAnEventWithoutValuesShowsItsMessage()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Open()
            Dim oForms = NewSystemForms(s, 16)
            oForms.NoteMode = SystemFormsNoteMode.ngSysFormHistory
            oForms.SigEvent = "Patient chart printed|||Epm Tester|01/02/2026 10:00 AM"
            Dim note As String = Nothing
            Dim messages = Open(oForms, Sub(form) note = CType(Member(form, "txtNoteEntry"), TextBox).Text)
            Assert.Empty(messages)
            Assert.Equal("Patient chart printed", note)
        End Using
    End Sub

    ' A new co-pay of a person's insurance (insurance maintenance) is saved with its description and amount.
    <Fact>
    Public Sub PersonPayerCopayIsSaved()
        Const PersonPayerId As String = "e4420000-0000-0000-0000-000000000001"
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Open()
            Try
                Dim oForms = NewSystemForms(s, 20)
                oForms.CoPayMode = SystemFormsCoPayMode.ngSysFormNewInsMaintCoPay
                oForms.PersonPayerID = PersonPayerId
                Dim messages = Open(oForms, Sub(form)
                                                CType(Member(form, "txtDescription"), TextBox).Text = "Office visit"
                                                CallByName(Member(form, "txtCoPayAmt"), "RawData", CallType.Let, "25")
                                                CType(Member(form, "cmdOK"), Button).PerformClick()
                                            End Sub)
                Assert.Empty(messages)
                Assert.Equal(3011S, oForms.StatusCoPay)
                Assert.Equal("Office visit/25.00/Y", s.Value("SELECT description || '/' || copay_amt || '/' || allow_override_ind FROM person_payer_copay WHERE person_payer_id = @p0", New Guid(PersonPayerId)))
            Finally
                s.Exec("DELETE FROM person_payer_copay WHERE person_payer_id = @p0", New Guid(PersonPayerId))
            End Try
        End Using
    End Sub

    ' A new person co-pay asked for without the person's insurance is refused with the dialog's message.
    <Fact>
    Public Sub CopayWithoutThePersonsInsuranceIsRefused()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Open()
            Dim oForms = NewSystemForms(s, 20)
            oForms.CoPayMode = SystemFormsCoPayMode.ngSysFormNewInsMaintCoPay
            Dim okEnabled As Boolean = True
            Dim messages = Open(oForms, Sub(form)
                                            okEnabled = CType(Member(form, "cmdOK"), Button).Enabled
                                            form.Close()
                                        End Sub)
            Assert.Equal(New String() {"Cannot create co-pay information.  Invalid parameters were received."}, messages.ToArray())
            Assert.False(okEnabled)
        End Using
    End Sub

    ' The statement late fee screen needs the practice's service item library: without one it says so and opens
    ' no screen.
    <Fact>
    Public Sub StatementLateFeeWithoutAServiceItemLibraryIsRefused()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Open()
            Dim oForms = NewSystemForms(s, 15)
            oForms.Mode = 1
            Dim shown As New List(Of String)
            Dim messages = Open(oForms, Sub(form)
                                            shown.Add(form.Name)
                                            form.Close()
                                        End Sub)
            Assert.Equal(New String() {"A SIM library has not been set up for this practice.  Please assign a SIM library within Practice Preferences."}, messages.ToArray())
            Assert.Empty(shown)
        End Using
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
