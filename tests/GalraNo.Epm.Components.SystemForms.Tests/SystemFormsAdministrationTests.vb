Imports GalraNo.Epm.Components.SystemForms

' The system screens of 235 through MITAREXSystemForms as their callers open them (DisplayForm, Go), on
' the local database behind the licence check (EpmSession): a signed-on user of the test's own practice.
Public Class SystemFormsAdministrationTests

    Private Const UserId As Integer = 94441
    Private Const PracticeId As String = "9441"
    Private Const EnterpriseId As String = "94441"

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

    ''' <summary>Whether a form has finished opening (Mono marks it once Shown was raised) and no window is open after it.</summary>
    Private Shared Function Settled(ByVal form As Form) As Boolean
        Dim shown = GetType(Form).GetField("shown_raised", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        If shown IsNot Nothing AndAlso Not CBool(shown.GetValue(form)) Then Return False
        Dim open = Application.OpenForms.Cast(Of Form)().ToList()
        Return Not open.Skip(open.IndexOf(form) + 1).Any(Function(other) other.Visible)
    End Function

    ''' <summary>
    ''' Runs Go; the first dialog that has settled is handed to onDialog; a message box is noted and answered with the
    ''' button that answer names for its text, else closed. Returns the messages.
    ''' </summary>
    Private Shared Function Run(ByVal oForms As MITAREXSystemForms, ByVal onDialog As Action(Of Form), Optional ByVal answer As Func(Of String, String) = Nothing) As List(Of String)
        Dim messages As New List(Of String)
        Dim handled As Boolean = False
        UiDriver.Run(Function()
                         oForms.Go()
                         Return True
                     End Function,
                     Sub(form)
                         Dim text = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                         If text IsNot Nothing Then
                             Dim message As String = CStr(text.GetValue(form))
                             messages.Add(message)
                             Dim button As String = If(answer Is Nothing, Nothing, answer(message))
                             Dim found = form.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = button)
                             If found IsNot Nothing Then found.PerformClick() Else form.Close()
                         ElseIf Not handled AndAlso Settled(form) Then
                             handled = True
                             onDialog(form)
                         End If
                     End Sub)
        Return messages
    End Function

    ''' <summary>The list's rows: sig id -> message, level and check.</summary>
    Private Shared Function ListRows(ByVal form As Form) As Dictionary(Of String, String)
        Dim lst = Member(form, "mclstSigEventsAdmin")
        Dim rows As New Dictionary(Of String, String)
        For i As Integer = 0 To CInt(CallByName(lst, "ListCount", CallType.Get)) - 1
            rows(CStr(CallByName(lst, "TextMatrix", CallType.Get, i, 0, Nothing))) = CStr(CallByName(lst, "TextMatrix", CallType.Get, i, 2, Nothing)) & "/" &
                CStr(CallByName(lst, "TextMatrix", CallType.Get, i, 3, Nothing)) & "/" & CStr(CallByName(lst, "Checked", CallType.Get, i))
        Next
        Return rows
    End Function

    ''' <summary>A click on the check box of the list's row of a sig id (column 1, the check box area).</summary>
    Private Shared Sub ClickCheck(ByVal form As Form, ByVal sigId As String)
        Dim lst = Member(form, "mclstSigEventsAdmin")
        For i As Integer = 0 To CInt(CallByName(lst, "ListCount", CallType.Get)) - 1
            If CStr(CallByName(lst, "TextMatrix", CallType.Get, i, 0, Nothing)) = sigId Then
                form.GetType().GetMethod("lstSigEventsAdmin_ItemClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(form, New Object() {i, 1S, 5S, 1S, 0S})
            End If
        Next
    End Sub

    ' Significant events administration at practice level: each stored event is listed with its message, its level (that
    ' of its stored row: the practice's, '#EN' enterprise) and its flag, an event with no row is listed active; a click on
    ' an event's check and OK store every listed event again at its level.
    <Fact>
    Public Sub SigEventsAdministrationListsTheStoredEventsAndSavesAChange()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Exec("DELETE FROM sig_events_admin WHERE practice_id = @p0 OR (practice_id = '#EN' AND sig_id = '9')", PracticeId)
            s.Exec("INSERT INTO sig_events_admin (practice_id, sig_id, active_ind) VALUES (@p0, '7', 'N'), ('#EN', '9', 'N')", PracticeId)
            s.Open()
            Try
                Dim oForms = NewSystemForms(s, 14)
                oForms.Mode = SystemFormsSigEventMode.ngSysFormPracticeLevelOnly
                Dim rows As Dictionary(Of String, String) = Nothing
                Dim messages = Run(oForms, Sub(form)
                                               rows = ListRows(form)
                                               ClickCheck(form, "7")
                                               CType(Member(form, "cmdOK"), Button).PerformClick()
                                           End Sub)
                Assert.Empty(messages)
                Assert.Equal("Encounter Status Change/Practice Level/False", rows("7"))
                Assert.Equal("Encounter Collection Agency Change/Practice Level/True", rows("8"))
                Assert.Equal("Claim Deleted From Encounter/Enterprise Level/False", rows("9"))
                Assert.Equal("Y", s.Value("SELECT active_ind FROM sig_events_admin WHERE practice_id = @p0 AND sig_id = '7'", PracticeId))
                Assert.Equal("Y", s.Value("SELECT active_ind FROM sig_events_admin WHERE practice_id = @p0 AND sig_id = '8'", PracticeId))
                Assert.Equal("N", s.Value("SELECT active_ind FROM sig_events_admin WHERE practice_id = '#EN' AND sig_id = '9'"))
                Assert.Null(s.Value("SELECT active_ind FROM sig_events_admin WHERE practice_id = @p0 AND sig_id = '9'", PracticeId))
            Finally
                s.Exec("DELETE FROM sig_events_admin WHERE practice_id = @p0 OR (practice_id = '#EN' AND sig_id = '9')", PracticeId)
            End Try
        End Using
    End Sub

    ' System maintenance lists only the system-level events (the '#SY' rows), with their flags.
    <Fact>
    Public Sub SystemMaintenanceListsTheSystemLevelEvents()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Exec("DELETE FROM sig_events_admin WHERE practice_id = @p0 OR (practice_id = '#SY' AND sig_id IN ('73', '74'))", PracticeId)
            s.Exec("INSERT INTO sig_events_admin (practice_id, sig_id, active_ind) VALUES (@p0, '7', 'N'), ('#SY', '73', 'Y'), ('#SY', '74', 'N')", PracticeId)
            s.Open()
            Try
                Dim oForms = NewSystemForms(s, 14)
                oForms.Mode = SystemFormsSigEventMode.ngSysFormSystemLevelOnly
                Dim rows As Dictionary(Of String, String) = Nothing
                Dim messages = Run(oForms, Sub(form)
                                               rows = ListRows(form)
                                               CType(Member(form, "cmdCancel"), Button).PerformClick()
                                           End Sub)
                Assert.Empty(messages)
                Assert.Equal(New String() {"73", "74"}, rows.Keys.OrderBy(Function(k) k).ToArray())
                Assert.Equal("Valid Login/System Level/True", rows("73"))
                Assert.EndsWith("/System Level/False", rows("74"))
            Finally
                s.Exec("DELETE FROM sig_events_admin WHERE practice_id = @p0 OR (practice_id = '#SY' AND sig_id IN ('73', '74'))", PracticeId)
            End Try
        End Using
    End Sub

    ''' <summary>Types a date into a date combo of the dialog as a user does: focus on it, the digits keyed in, focus on to OK.</summary>
    Private Shared Sub TypeDate(ByVal form As Form, ByVal combo As String, ByVal typed As Date)
        Dim box = CType(Member(form, combo), Control).Controls.OfType(Of MaskedTextBox)().Single()
        form.ActiveControl = CType(Member(form, combo), Control)
        Dim keyPress = GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        For Each c As Char In typed.ToString("MMddyyyy")
            keyPress.Invoke(box, New Object() {New KeyPressEventArgs(c)})
        Next
        form.ActiveControl = CType(Member(form, "cmdOK"), Control)
    End Sub

    ' Practice closing: the date typed into the closing date is confirmed and, with no unposted batch, stored as the
    ' practice's current closing date (yyyymmdd).
    <Fact>
    Public Sub PracticeClosingStoresTheTypedDate()
        Dim typed As Date = Date.Today.AddDays(-1)
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Exec("UPDATE practice_misc SET current_closing_date = '20200101' WHERE practice_id = @p0", PracticeId)
            s.Open()
            Dim oForms = NewSystemForms(s, 3)
            oForms.Mode = 3
            Dim messages = Run(oForms, Sub(form)
                                           TypeDate(form, "txtThru", typed)
                                           CType(Member(form, "cmdOK"), Button).PerformClick()
                                       End Sub, Function(m) "OK")
            Assert.Equal(New String() {"Confirm changing process date to " & typed.ToString("dddd, MMMM d, yyyy") & "?"}, messages.ToArray())
            Assert.Equal(typed.ToString("yyyyMMdd"), s.Value("SELECT current_closing_date FROM practice_misc WHERE practice_id = @p0", PracticeId))
        End Using
    End Sub

    ' An unposted batch of the practice is counted and the closing confirmed again; declining it stores nothing.
    <Fact>
    Public Sub PracticeClosingWithAnUnpostedBatchAsksAgain()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Exec("UPDATE practice_misc SET current_closing_date = '20200101' WHERE practice_id = @p0", PracticeId)
            s.Exec("DELETE FROM batches WHERE practice_id = @p0", PracticeId)
            s.Exec("INSERT INTO batches (practice_id, batch_nbr, batch_date, posted_date, delete_ind) VALUES (@p0, '441', '2020-01-01', '', 'N')", PracticeId)
            s.Open()
            Try
                Dim oForms = NewSystemForms(s, 3)
                oForms.Mode = 3
                Dim messages = Run(oForms, Sub(form)
                                               TypeDate(form, "txtThru", Date.Today.AddDays(-1))
                                               CType(Member(form, "cmdOK"), Button).PerformClick()
                                               form.GetType().GetField("mbForceUnload", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(form, True)
                                               form.Close()
                                           End Sub, Function(m) If(m.StartsWith("Confirm changing"), "OK", "Cancel"))
                Assert.Equal("Confirm closing with 1 unposted batches?", messages(1))
                Assert.Equal("20200101", s.Value("SELECT current_closing_date FROM practice_misc WHERE practice_id = @p0", PracticeId))
            Finally
                s.Exec("DELETE FROM batches WHERE practice_id = @p0", PracticeId)
            End Try
        End Using
    End Sub

    ' The minimum override date (its own mode, for a user with the override right) typed in is stored for the practice.
    <Fact>
    Public Sub MinimumOverrideDateIsStored()
        Dim typed As Date = Date.Today.AddDays(-10)
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Exec("UPDATE practice_misc SET current_closing_date = @p1, min_override_closing_date = NULL WHERE practice_id = @p0", PracticeId, Date.Today.ToString("yyyyMMdd"))
            s.Exec("DELETE FROM security_items WHERE id_1 = 441")
            s.Exec("INSERT INTO security_items (id_1, id_2, id_3, id_4, perm_pos, description, item_type, operation_item) VALUES (441, 0, 0, 0, 184, 'Minimum override closing date', 'S', 'B')")
            s.Open()
            Try
                Dim oForms = NewSystemForms(s, 3)
                oForms.Mode = 4
                Dim messages = Run(oForms, Sub(form)
                                               TypeDate(form, "txtMinDate", typed)
                                               CType(Member(form, "cmdOK"), Button).PerformClick()
                                           End Sub, Function(m) "OK")
                Assert.Equal(New String() {"Confirm changing minimum override process date to " & typed.ToString("dddd, MMMM d, yyyy") & "?"}, messages.ToArray())
                Assert.Equal(typed.ToString("yyyyMMdd"), s.Value("SELECT min_override_closing_date FROM practice_misc WHERE practice_id = @p0", PracticeId))
            Finally
                s.Exec("DELETE FROM security_items WHERE id_1 = 441")
            End Try
        End Using
    End Sub

    Private Const HohId As String = "f4410000-0000-0000-0000-0000000000a1"
    Private Const PersonId As String = "f4410000-0000-0000-0000-0000000000a2"
    Private Const ScheduleId As String = "f4410000-0000-0000-0000-0000000000a3"

    ''' <summary>The practice's sliding fee schedule (line-item based) and a family information row of the head of household.</summary>
    Private Shared Sub SlidingFeeRows(ByVal s As EpmSession, ByVal remove As Boolean)
        s.Exec("DELETE FROM practice_person_sliding_fee WHERE practice_id = @p0", PracticeId)
        s.Exec("DELETE FROM practice_person_family_info WHERE practice_id = @p0", PracticeId)
        s.Exec("DELETE FROM practice_mstr_files WHERE practice_id = @p0", PracticeId)
        s.Exec("DELETE FROM sliding_fee_sch_dtl_descs WHERE sliding_fee_id = @p0", New Guid(ScheduleId))
        s.Exec("DELETE FROM sliding_fee_sched_mstr WHERE sliding_fee_id = @p0", New Guid(ScheduleId))
        If remove Then Return
        s.Exec("INSERT INTO sliding_fee_sched_mstr (sliding_fee_id, description, eff_date, exp_date, delete_ind) VALUES (@p0, 'Sliding scale A', '2020-01-01', '2099-12-31', 'N')", New Guid(ScheduleId))
        s.Exec("INSERT INTO sliding_fee_sch_dtl_descs (sliding_fee_id, schedule_fee_mode) VALUES (@p0, 'L')", New Guid(ScheduleId))
        s.Exec("INSERT INTO practice_mstr_files (practice_id, mstr_file_id, mstr_file_type) VALUES (@p0, @p1, 'SF')", PracticeId, ScheduleId.ToUpper())
    End Sub

    ''' <summary>Chooses the item of a combo of the dialog whose text is given.</summary>
    Private Shared Sub Choose(ByVal form As Form, ByVal combo As String, ByVal text As String)
        Dim cbo = Member(form, combo)
        Dim items = CallByName(cbo, "ListItems", CallType.Get)
        For i As Integer = 0 To CInt(CallByName(items, "Count", CallType.Get)) - 1
            If CStr(CallByName(CallByName(items, "Item", CallType.Get, i), "Text", CallType.Get)) = text Then CallByName(cbo, "ListIndex", CallType.Let, i)
        Next
    End Sub

    ' Sliding fee verification for a person: the head of household's family information is listed, and the schedule
    ' chosen with the dates typed is stored for the person.
    <Fact>
    Public Sub SlidingFeeVerificationStoresThePersonsSchedule()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            SlidingFeeRows(s, False)
            s.Exec("INSERT INTO practice_person_family_info (practice_id, person_id, person_family_info_id, family_size_nbr, family_income, family_income_interval, family_annual_income, refused_to_report_ind, verify_date, eff_date, exp_date) " &
                   "VALUES (@p0, @p1, @p2, 3, 1500, 'M', 18000, 'N', '20260101', '20260101', '20261231')", PracticeId, New Guid(HohId), Guid.NewGuid())
            s.Open()
            Try
                Dim oForms = NewSystemForms(s, 11)
                oForms.Mode = 1
                oForms.SlidingFeeMode = 2
                oForms.KeyID = PersonId
                oForms.AltKeyID = HohId
                Dim family As String = Nothing
                Dim messages = Run(oForms, Sub(form)
                                               family = CStr(CallByName(Member(form, "lstFamilyInfo"), "List", CallType.Get, 0))
                                               Choose(form, "cboSlidingFeeSched", "Sliding scale A")
                                               TypeDate(form, "txtEffectiveDate", New Date(2026, 1, 1))
                                               TypeDate(form, "txtExpirationDate", New Date(2026, 12, 31))
                                               CType(Member(form, "cmdOK"), Button).PerformClick()
                                           End Sub)
                Assert.Empty(messages)
                Assert.StartsWith("3" & vbTab & "18000", family)
                Assert.Equal("3011", oForms.StatusSlidingFee)
                Assert.Equal("20260101/20261231/" & ScheduleId & "/94441", s.Value("SELECT eff_date || '/' || exp_date || '/' || sliding_fee_id || '/' || created_by FROM practice_person_sliding_fee WHERE practice_id = @p0 AND person_id = @p1", PracticeId, New Guid(PersonId)))
            Finally
                SlidingFeeRows(s, True)
            End Try
        End Using
    End Sub

    ' Family information of a head of household: the person's sliding fee schedules are listed, and the family size,
    ' the monthly income and the dates entered are stored with the year's income (twelve months).
    <Fact>
    Public Sub FamilyInfoStoresTheHouseholdsIncome()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            SlidingFeeRows(s, False)
            s.Exec("INSERT INTO practice_person_sliding_fee (practice_id, person_id, person_sliding_fee_sched_id, sliding_fee_id, eff_date, exp_date, seq_nbr) VALUES (@p0, @p1, @p2, @p3, '20260101', '20261231', 0)", PracticeId, New Guid(PersonId), Guid.NewGuid(), New Guid(ScheduleId))
            s.Open()
            Try
                Dim oForms = NewSystemForms(s, 18)
                oForms.Mode = 1
                oForms.KeyID = HohId
                oForms.AltKeyID = PersonId
                Dim fees As String = Nothing
                Dim messages = Run(oForms, Sub(form)
                                               fees = CStr(CallByName(Member(form, "lstSlidingFees"), "List", CallType.Get, 0))
                                               CallByName(Member(form, "spnFamilySize"), "Value", CallType.Let, 4)
                                               CallByName(Member(form, "txtIncome"), "RawData", CallType.Let, "2000")
                                               Choose(form, "cboIncomeCycle", "Monthly")
                                               TypeDate(form, "txtVerifyDate", New Date(2026, 1, 2))
                                               TypeDate(form, "txtEffectiveDate", New Date(2026, 1, 1))
                                               TypeDate(form, "txtExpirationDate", New Date(2026, 12, 31))
                                               CType(Member(form, "cmdOK"), Button).PerformClick()
                                           End Sub)
                Assert.Empty(messages)
                Assert.StartsWith("Sliding scale A" & vbTab & "Line-Item-based", fees)
                Assert.Equal("3011", oForms.StatusFamilyInfo)
                Assert.Equal("4/2000.00/M/24000.0000/N/20260102/20260101/20261231", s.Value("SELECT family_size_nbr || '/' || family_income || '/' || family_income_interval || '/' || family_annual_income || '/' || refused_to_report_ind || '/' || verify_date || '/' || eff_date || '/' || exp_date FROM practice_person_family_info WHERE practice_id = @p0 AND person_id = @p1", PracticeId, New Guid(HohId)))
            Finally
                SlidingFeeRows(s, True)
            End Try
        End Using
    End Sub

End Class
