Imports GalraNo.Epm.Components.SignificantEvents

' 143's significant events, as the EPM's screens record them through the session's MITAREXSigEvents (QuickAdd,
' QuickSave) and list them for a person (an event layer's Load).
Public Class SignificantEventsTests
    Implements IDisposable

    Private Const UserId As Integer = 93501
    Private ReadOnly m_Session As New EpmSession(UserId, "9351", "93501")
    Private ReadOnly m_Person As String = Guid.NewGuid().ToString().ToUpper()

    Public Sub New()
        Clean()
        m_Session.Exec("INSERT INTO user_mstr (user_id, login_id, password, delete_ind, last_name, first_name) VALUES (@p0, 'sig.t35', '', 'N', 'Events', 'Sig')", UserId)
        m_Session.Exec("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, first_name, last_name) VALUES (@p0, '93501', '9351', 'T35', 'Ada', 'Chart')", m_Person)
    End Sub

    Private Sub Clean()
        m_Session.Exec("DELETE FROM sig_events WHERE practice_id = '9351'")
        m_Session.Exec("DELETE FROM sig_events_admin WHERE practice_id = '9351'")
        m_Session.Exec("DELETE FROM audit_event WHERE person_id = @p0::uuid", m_Person)
        m_Session.Exec("DELETE FROM person WHERE person_id = @p0", m_Person)
        m_Session.Exec("DELETE FROM user_mstr WHERE user_id = @p0", UserId)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Session.Dispose()
    End Sub

    Private Function Record(ByVal id As EventIDConstants) As List(Of String)
        Dim events As New MITAREXSigEvents(m_Session.Misc, m_Session.Odbc)
        Return EpmSession.Shown(Sub()
                                    With events.QuickAdd()
                                        .Parent.MMSourceIDs(SourceIDConstants.mmSourcePersonID).ID = m_Person
                                        .ID = id
                                    End With
                                    events.QuickSave()
                                End Sub)
    End Function

    ' A chart's event is written to sig_events, and the person's event list reads it back with its creator's name;
    ' it also goes to the audit log under the person's name.
    <Fact>
    Public Sub SavedEventIsListedForItsPersonAndAudited()
        Assert.Empty(Record(EventIDConstants.mmChartCreated))

        Dim events As New MITAREXSigEvents(m_Session.Misc, m_Session.Odbc)
        Dim layer = events.MMLayers.Add(Nothing)
        layer.MMEvents.MMSourceIDs(SourceIDConstants.mmSourcePersonID).ID = m_Person
        Assert.Empty(EpmSession.Shown(Sub() layer.MMEvents.Load()))
        Assert.Equal(1, layer.MMEvents.Count)
        Assert.Equal("Chart Created", layer.MMEvents.Item(1).Message)
        Assert.Equal("Sig Events", layer.MMEvents.Item(1).Creator)
        Assert.Equal(EventIDConstants.mmChartCreated, layer.MMEvents.Item(1).ID)

        Assert.Equal("ChartCreated Chart, Ada", m_Session.Value("SELECT event_name || ' ' || person_name FROM audit_event WHERE person_id = @p0::uuid", m_Person).GetString())
    End Sub

    ' An event that the practice's sig_events_admin row switches off is not written.
    <Fact>
    Public Sub EventSwitchedOffForThePracticeIsNotWritten()
        m_Session.Exec("INSERT INTO sig_events_admin (practice_id, sig_id, active_ind) VALUES ('9351', @p0, 'N')", CStr(CInt(EventIDConstants.mmChartCreated)))
        Assert.Empty(Record(EventIDConstants.mmChartCreated))
        Assert.Equal(0D, m_Session.Local.ExecuteScalar("SELECT count(*) FROM sig_events WHERE practice_id = '9351'"))
    End Sub

    ' A person with a saved event is reported as having events.
    <Fact>
    Public Sub PersonWithASavedEventHasEvents()
        Assert.Empty(Record(EventIDConstants.mmChartCreated))
        Dim layer = New MITAREXSigEvents(m_Session.Misc, m_Session.Odbc).MMLayers.Add(Nothing)
        layer.MMEvents.MMSourceIDs(SourceIDConstants.mmSourcePersonID).ID = m_Person
        Dim bExist As Boolean
        Assert.Empty(EpmSession.Shown(Sub() bExist = layer.MMEvents.Exist))
        Assert.True(bExist)
    End Sub

End Class
