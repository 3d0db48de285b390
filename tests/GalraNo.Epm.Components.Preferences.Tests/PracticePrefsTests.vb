Imports System.Reflection
Imports GalraNo.Epm.Components.Preferences

' The practice preferences (200), opened as the menu opens them (MITAREXPreferences.Go in the practice
' mode) for a signed-on user of the test's own practice (EpmSession), read from and saved to the practice's
' preference rows.
Public Class PracticePrefsTests

    Private Const UserId As Integer = 95931
    Private Const PracticeId As String = "9593"
    Private Const EnterpriseId As String = "95931"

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
        s.Exec("INSERT INTO practice_as (row_id, practice_id) VALUES ('f5930000-0000-0000-0000-000000000001', @p0)", PracticeId)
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
                             ' The closing screen's question whether to save is answered No; any other message is closed.
                             Dim no = form.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "No")
                             If no IsNot Nothing Then no.PerformClick() Else form.Close()
                         ElseIf Not handled AndAlso Not Application.OpenForms.Cast(Of Form)().Any(Function(f) f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic) IsNot Nothing) Then
                             handled = True
                             Try
                                 onScreen(form)
                                 ' A screen that OK or Cancel left open (its save stopped at a message) is closed.
                                 If Not form.IsDisposed AndAlso form.Visible Then
                                     messages.Add("(left open)")
                                     form.Close()
                                 End If
                             Catch ex As Exception
                                 If err Is Nothing Then err = ex
                                 form.Close()
                             End Try
                         End If
                     End Sub, 120000)
        failure = err
        Return messages
    End Function

    ''' <summary>Selects the combo's item whose tag begins with the code (a code list item's tag is the code, a tab, ...).</summary>
    Private Shared Sub SelectCode(ByVal combo As Object, ByVal code As String)
        For i As Integer = 0 To CInt(CallByName(combo, "ListCount", CallType.Get)) - 1
            If (CallByName(combo, "RowTagVariant", CallType.Get, i) & "").Split(ControlChars.Tab)(0) = code Then
                CallByName(combo, "ListIndex", CallType.Let, i)
                Return
            End If
        Next
        Throw New InvalidOperationException("No item " & code)
    End Sub

    ''' <summary>Shows a page as the tab control does (its Switch event, which loads the page, comes by a timer).</summary>
    Private Shared Sub ShowPage(ByVal form As Form, ByVal iTab As Integer)
        CallByName(Member(form, "tabPreferences"), "CurrTab", CallType.Let, iTab)
        Dim until = DateTime.Now.AddSeconds(20)
        While Not CType(Member(form, "mabTabLoaded"), Boolean())(iTab) AndAlso DateTime.Now < until
            Application.DoEvents()
        End While
    End Sub

    ' The job: a check box, a text and a combo changed on the general, electronic billing (claims) and statements pages
    ' are saved by OK to the practice's preference rows, 267's caches read them back, and the screen shows them again.
    <Fact>
    Public Sub ChangesOnThreePagesAreSavedAndShownAgain()
        Using s = NewSession()
            s.Open()
            Dim failure As Exception = Nothing
            Try
                Dim messages = Open(s, Sub(form)
                                           CType(Member(form, "chkSSNDup"), CheckBox).CheckState = CheckState.Checked
                                           CType(Member(form, "txtCustomStatusBarText"), Control).Text = "Practice Bar"
                                           SelectCode(Member(form, "cboMedNecState"), "CA")
                                           CType(Member(form, "chkBillEncDiags"), CheckBox).CheckState = CheckState.Checked
                                           CType(Member(form, "txtBillFrequency"), Control).Text = "7"
                                           SelectCode(Member(form, "cboFacilityType"), "7")
                                           ShowPage(form, 3)
                                           CType(Member(form, "chkShowVisitNumber"), CheckBox).CheckState = CheckState.Checked
                                           CType(Member(form, "txtStateUD1"), Control).Text = "Practice Line"
                                           CallByName(Member(form, "cboStmtAging"), "ListIndex", CallType.Let, 1)
                                           ' The minimum percent and the check boxes read after it (order by name, full name).
                                           CType(Member(form, "_chkState_9"), CheckBox).CheckState = CheckState.Checked
                                           CType(Member(form, "txtStmtCountPercent"), Control).Text = "25.00%"
                                           CType(Member(form, "_chkState_10"), CheckBox).CheckState = CheckState.Checked
                                           CType(Member(form, "_chkState_12"), CheckBox).CheckState = CheckState.Checked
                                           CType(Member(form, "cmdOK"), Button).PerformClick()
                                       End Sub, failure)
                Assert.Null(failure)
                Assert.Equal("", String.Join(" / ", messages))
                Assert.Equal("Y|Practice Bar|CA|Y|7|7", s.Value("SELECT ss_dup_chk_ind || '|' || custom_statusbar_text || '|' || medical_necessity_state || '|' || bill_enc_diags_ind || '|' || ub_typeofbill_pos3 || '|' || ub_typeofbill_pos1 FROM practice_misc WHERE practice_id = @p0", PracticeId))
                Dim aging = CStr(s.Value("SELECT stmt_aging_type FROM practice_forms WHERE practice_id = @p0", PracticeId))
                Assert.Equal("Y|Practice Line", s.Value("SELECT f.stmt_show_visit_nbr_ind || '|' || d.def_stmt_info FROM practice_forms f, practice_defaults d WHERE f.practice_id = @p0 AND d.practice_id = f.practice_id", PracticeId))
                ' Another EPM session's caches (this one's keep what they read at the screen's load until their refresh).
                Dim db As New GalraNo.Epm.Components.Odbc.NGEPMCDB()
                db.MMMisc = s.Misc
                Assert.Equal(-1S, db.DBInitEnvironment())
                Assert.Equal("Practice Bar", CStr(db.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.mmCustomStatusbarText)))
                Assert.Equal("7", CStr(db.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.mmUBTypeOfBillPos1)))
                Assert.Equal(aging, CStr(db.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.mmStmtAgingType)))

                Dim shown As String = Nothing
                Open(s, Sub(form)
                            ShowPage(form, 3)
                            shown = String.Join("|", CType(Member(form, "chkSSNDup"), CheckBox).CheckState, CType(Member(form, "txtCustomStatusBarText"), Control).Text,
                                                CType(Member(form, "chkBillEncDiags"), CheckBox).CheckState, CType(Member(form, "txtBillFrequency"), Control).Text,
                                                CType(Member(form, "chkShowVisitNumber"), CheckBox).CheckState, CType(Member(form, "txtStateUD1"), Control).Text,
                                                CallByName(Member(form, "cboStmtAging"), "ListIndex", CallType.Get), CType(Member(form, "txtStmtCountPercent"), Control).Text,
                                                CType(Member(form, "_chkState_10"), CheckBox).CheckState, CType(Member(form, "_chkState_12"), CheckBox).CheckState)
                            CType(Member(form, "cmdCancel"), Button).PerformClick()
                        End Sub, failure)
                Assert.Null(failure)
                Assert.Equal("Checked|Practice Bar|Checked|7|Checked|Practice Line|1|25.00%|Checked|Checked", shown)
            Finally
                Clean(s)
            End Try
        End Using
    End Sub

    ' A dunning library picked on the budget plans page, and nothing else changed: OK saves it to the practice's row.
    <Fact>
    Public Sub ABudgetDunningPickAloneIsSaved()
        Using s = NewSession()
            Const LibraryId As String = "f5930000-0000-0000-0000-0000000000d1"
            Dim failure As Exception = Nothing
            Try
                s.Exec("INSERT INTO library_mstr (library_id, description, delete_ind, library_type) VALUES (@p0, 'Dunning 9593', 'N', 'BT')", New Guid(LibraryId))
                s.Exec("INSERT INTO statement_library_mstr (statement_lib_id) VALUES (@p0)", LibraryId)
                s.Exec("INSERT INTO practice_libraries (practice_id, library_id, library_type) VALUES (@p0, @p1, 'BT')", PracticeId, New Guid(LibraryId))
                s.Open()
                Dim messages = Open(s, Sub(form)
                                           ShowPage(form, 6)
                                           Dim dunning = Member(form, "cboBudgetDunning")
                                           ' The library, after the list's "<none>".
                                           CallByName(dunning, "ListIndex", CallType.Let, 1)
                                           CallByName(dunning, "DoClick", CallType.Method)
                                           CType(Member(form, "cmdOK"), Button).PerformClick()
                                       End Sub, failure)
                Assert.Null(failure)
                Assert.Equal("", String.Join(" / ", messages))
                Assert.Equal(LibraryId, CStr(s.Value("SELECT budget_dunning_mstr_id FROM practice_budget WHERE practice_id = @p0", PracticeId)), ignoreCase:=True)
            Finally
                Clean(s)
                s.Exec("DELETE FROM practice_libraries WHERE practice_id = @p0", PracticeId)
                s.Exec("DELETE FROM statement_library_mstr WHERE statement_lib_id = @p0", LibraryId)
                s.Exec("DELETE FROM library_mstr WHERE library_id = @p0", New Guid(LibraryId))
            End Try
        End Using
    End Sub

    ' Text typed into the card processor combo while no processor is picked raises its Change: the screen takes it.
    <Fact>
    Public Sub TextTypedIntoTheProcessorComboWithNoPickIsTaken()
        Using s = NewSession()
            s.Open()
            Dim failure As Exception = Nothing
            Try
                Open(s, Sub(form)
                            ShowPage(form, 9)
                            CType(Member(form, "cboProcessor"), Control).Text = "Processor"
                            CType(Member(form, "cmdCancel"), Button).PerformClick()
                        End Sub, failure)
                Assert.Null(failure)
            Finally
                Clean(s)
            End Try
        End Using
    End Sub

    ' An invalid NPI on the general page: OK gives the form's own message and saves nothing.
    <Fact>
    Public Sub AnInvalidNpiIsRefusedAndNothingIsSaved()
        Using s = NewSession()
            s.Open()
            Dim failure As Exception = Nothing
            Try
                Dim messages = Open(s, Sub(form)
                                           CType(Member(form, "chkSSNDup"), CheckBox).CheckState = CheckState.Checked
                                           CType(Member(form, "txtNationalProviderID"), Control).Text = "1234567890"
                                           CType(Member(form, "cmdOK"), Button).PerformClick()
                                       End Sub, failure)
                Assert.Null(failure)
                Assert.Equal("You have entered an invalid NPI number.", messages.First())
                Assert.Null(s.Value("SELECT ss_dup_chk_ind FROM practice_misc WHERE practice_id = @p0", PracticeId))
            Finally
                Clean(s)
            End Try
        End Using
    End Sub

End Class
