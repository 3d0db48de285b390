Imports System.Reflection
Imports GalraNo.Epm.Components.Preferences

' The small dialogs of the preferences (200), opened as their screens open them (New, then Go) once the
' preferences object of a signed-on user (EpmSession) has handed them the session's services.
Public Class PreferenceDialogsTests

    Private Const UserId As Integer = 95397
    Private Const PracticeId As String = "9597"
    Private Const EnterpriseId As String = "95397"

    Private Shared Function Member(ByVal o As Object, ByVal name As String) As Object
        Dim flags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim p = o.GetType().GetProperty(name, flags)
        Return If(p IsNot Nothing, p.GetValue(o), o.GetType().GetField(name, flags).GetValue(o))
    End Function

    ''' <summary>
    ''' Makes the dialog as its screen does, lets prepare set it up and runs Go; the dialog is handed to onDialog
    ''' once, every message box is noted and closed. Returns what done reads from the dialog after Go.
    ''' </summary>
    Private Shared Function Run(ByVal s As EpmSession, ByVal typeName As String, ByVal prepare As Action(Of Form),
                                ByVal onDialog As Action(Of Form), ByVal done As Func(Of Form, String),
                                ByVal messages As List(Of String)) As String
        ' The preferences object hands the session's services to the dialogs.
        Dim oPrefs As New MITAREXPreferences(s.Misc, s.Db, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                             New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(s.Misc, s.Db),
                                             New GalraNo.Shared.Licensing.License.ZENREROLicense(s.Misc, s.Db),
                                             s.Security, Nothing)
        Dim t = GetType(MITAREXPreferences).Assembly.GetType("GalraNo.Epm.Components.Preferences." & typeName)
        Dim handled As Boolean = False
        Dim err As Exception = Nothing
        Dim result = UiDriver.Run(Function()
                                      AddHandler Application.ThreadException, Sub(o, a) If err Is Nothing Then err = a.Exception
                                      Dim dialog = CType(Activator.CreateInstance(t, True), Form)
                                      prepare(dialog)
                                      Using dialog
                                          CallByName(dialog, "Go", CallType.Method)
                                          Return done(dialog)
                                      End Using
                                  End Function,
                                  Sub(form)
                                      Dim text = form.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                      If text IsNot Nothing Then
                                          messages.Add(CStr(text.GetValue(form)))
                                          form.Close()
                                      ElseIf Not handled AndAlso form.GetType() Is t Then
                                          handled = True
                                          Try
                                              onDialog(form)
                                          Catch ex As Exception
                                              If err Is Nothing Then err = ex
                                          End Try
                                          If Not form.IsDisposed AndAlso form.Visible Then form.Close()
                                      End If
                                  End Sub, 60000)
        Assert.Null(err)
        Return result
    End Function

    ' A name typed in the multi-view group dialog and accepted with OK comes back with the OK status (1), which the
    ' appointment preferences need before they create or rename the group.
    <Fact>
    Public Sub AMultiViewGroupNameAcceptedWithOkReportsOk()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Open()
            Dim messages As New List(Of String)
            Dim shown = Run(s, "frmMultiViewGroup",
                            Sub(d)
                                CallByName(d, "FormCaption", CallType.Let, "New Multi-View Group")
                                CallByName(d, "Mode", CallType.Let, " ")
                                CallByName(d, "EnableUponInput", CallType.Let, True)
                            End Sub,
                            Sub(d)
                                CType(Member(d, "txtText"), Control).Text = "Mornings"
                                CType(Member(d, "cmdOK"), Button).PerformClick()
                            End Sub,
                            Function(d) CallByName(d, "Status", CallType.Get) & "|" & CallByName(d, "RESULT", CallType.Get),
                            messages)
            Assert.Empty(messages)
            Assert.Equal("1|Mornings", shown)
        End Using
    End Sub

    ' The holiday dialog: a start date in December keeps an end date in the following January, and on one day an
    ' end time before the start time is refused by OK with the form's message, the end time's label in red.
    <Fact>
    Public Sub AHolidayKeepsAJanuaryEndAndRefusesAnEndTimeBeforeItsStart()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Open()
            Dim messages As New List(Of String)
            Dim endDate As String = Nothing
            Dim shown = Run(s, "frmPracticeHoliday",
                            Sub(d) CallByName(d, "FormMode", CallType.Let, 0),
                            Sub(d)
                                CallByName(Member(d, "mmdtEndDate"), "Text", CallType.Let, "01/05/2027")
                                CallByName(Member(d, "mmdtStartDate"), "Text", CallType.Let, "12/30/2026")
                                endDate = CStr(CallByName(Member(d, "mmdtEndDate"), "Text", CallType.Get))
                                CallByName(Member(d, "mmdtEndDate"), "Text", CallType.Let, "12/30/2026")
                                CType(Member(d, "txtDescription"), Control).Text = "Year end"
                                CallByName(Member(d, "cboStartTime"), "ListIndex", CallType.Let, 120)
                                CallByName(Member(d, "cboEndTime"), "ListIndex", CallType.Let, 108)
                                CType(Member(d, "cmdOK"), Button).PerformClick()
                            End Sub,
                            Function(d) CType(Member(d, "lblEndTime"), Label).ForeColor.Name,
                            messages)
            Assert.Equal("01/05/2027", endDate)
            Assert.Equal("Not enough information collected.  All fields with Red Labels require an entry.", messages.FirstOrDefault())
            Assert.Equal("Red", shown)
        End Using
    End Sub

End Class
