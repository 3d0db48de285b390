Imports GalraNo.Epm.Components.SystemForms

' The system screens of 235 (issue 44) through MITAREXSystemForms as their callers open them (DisplayForm, Go), on
' the local database behind the licence check (EpmSession): a signed-on user of the test's own practice.
Public Class SystemFormsIssue44Tests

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

End Class
