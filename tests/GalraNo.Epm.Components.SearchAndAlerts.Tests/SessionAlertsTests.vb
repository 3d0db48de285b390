Imports GalraNo.Epm.Components.Alerts.Session
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.SignificantEvents

' 115's session alerts as the person lookup (094) shows them when a chart opens: the chart's open alerts from the
' database in the alert box (when the practice shows chart alerts), and the chart's access written as a significant
' event.
Public Class SessionAlertsTests
    Implements IDisposable

    Private Const UserId As Integer = 93511
    Private ReadOnly m_Session As New EpmSession(UserId, "9362", "93511")
    Private ReadOnly m_Person As String = Guid.NewGuid().ToString().ToUpper()

    Public Sub New()
        Clean()
        With m_Session
            .Exec("INSERT INTO practice_alerts (practice_id, alerts_pchart_ind, alerts_showcontinuous_ind) VALUES ('9362', 'Y', 'Y')")
            .Exec("INSERT INTO patient_alerts (practice_id, alert_id, source_id, source_type, subject, description, delete_ind) VALUES " &
                  "('9362', 'A1-T35', @p0, 'C', 'Latex allergy', 'Use nitrile gloves', 'N'), " &
                  "('9362', 'A2-T35', @p0, 'C', 'Old alert', 'Removed', 'Y')", m_Person)
        End With
    End Sub

    Private Sub Clean()
        With m_Session
            .Exec("DELETE FROM practice_alerts WHERE practice_id = '9362'")
            .Exec("DELETE FROM patient_alerts WHERE practice_id = '9362'")
            .Exec("DELETE FROM sig_events WHERE practice_id = '9362'")
        End With
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Session.Dispose()
    End Sub

    <Fact>
    Public Sub OpeningAChartShowsItsAlertsAndLogsTheAccess()
        Dim alerts As New MITAREXSessionAlerts(m_Session.Misc, m_Session.Odbc, New MITAREXSigEvents(m_Session.Misc, m_Session.Odbc), Nothing)
        Dim shown As New List(Of String)
        Dim messages As New List(Of String)
        Dim result As Boolean
        UiDriver.Run(Function()
                         result = alerts.ShowAlerts(m_Person, SessionAlertsSourceType.mmSourceChart)
                         Return True
                     End Function,
                     Sub(form)
                         Dim list = UiDriver.Find(Of MITAREXListBox)(form, "lstAlertsTree")
                         If list Is Nothing Then
                             messages.Add(EpmSession.MessageText(form))
                         Else
                             For i As Integer = 0 To list.ListCount - 1
                                 shown.Add(list.TextMatrix(i, 1))
                             Next
                         End If
                         form.Close()
                     End Sub)
        For Each m In messages : Console.WriteLine("MSG " & m) : Next
        Assert.Empty(messages)
        Assert.True(result)
        Assert.Equal({"Latex allergy", "Use nitrile gloves"}, shown.Where(Function(t) t <> String.Empty).Skip(1).ToArray())
        Assert.Equal("Chart accessed", m_Session.Value("SELECT sig_msg FROM sig_events WHERE practice_id = '9362' AND source1_id = @p0", m_Person).GetString())
    End Sub

End Class
