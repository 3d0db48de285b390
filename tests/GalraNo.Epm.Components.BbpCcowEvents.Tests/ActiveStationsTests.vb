Imports GalraNo.Epm.Components.ActiveStations

' 017's station record, as the person lookup (094) keeps the station's open patient: Save replaces the station's row
' for its product, Load reads the newest row of the station and user.
Public Class ActiveStationsTests
    Implements IDisposable

    Private Const UserId As Integer = 93502
    Private Const Station As String = "EPMCORE-T35"
    Private ReadOnly m_Session As New EpmSession(UserId, "9352", "93502")

    Public Sub New()
        Clean()
    End Sub

    Private Sub Clean()
        m_Session.Exec("DELETE FROM active_stations WHERE station_id = @p0", Station)
        m_Session.Exec("DELETE FROM user_person_filter WHERE user_id = @p0", UserId)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Session.Dispose()
    End Sub

    Private Function NewStation() As MITAREXActiveStation
        Return New MITAREXActiveStation(m_Session.Misc, m_Session.Odbc) With {
            .StationID = Station, .UserID = UserId, .PracticeID = "9352", .EnterpriseID = "93502", .ProductId = 0}
    End Function

    Private Function SaveAndLoad(ByVal person As String) As MITAREXActiveStation
        Dim loaded = NewStation()
        Assert.Empty(EpmSession.Shown(Sub()
                                          Dim saved = NewStation()
                                          saved.PersonID = person
                                          saved.EncID = "E-1"
                                          saved.TemplateID = "TPL-7"
                                          saved.Save()
                                          loaded.Load()
                                      End Sub))
        Return loaded
    End Function

    <Fact>
    Public Sub SavedStationIsLoadedBack()
        Dim person As String = Guid.NewGuid().ToString().ToUpper()
        Dim loaded = SaveAndLoad(person)
        Assert.True(loaded.Loaded)
        Assert.Equal(person, loaded.PersonID)
        Assert.Equal("E-1", loaded.EncID)
        Assert.Equal("TPL-7", loaded.TemplateID)
        Assert.Equal(1D, m_Session.Local.ExecuteScalar("SELECT count(*) FROM active_stations WHERE station_id = @p0", New GalraNo.Data.SmartParam("@p0", Station)))
    End Sub

    ' A person that the user's filter excludes is not kept as the station's patient.
    <Fact>
    Public Sub ExcludedPersonIsNotKept()
        Dim person As String = Guid.NewGuid().ToString().ToUpper()
        m_Session.Exec("INSERT INTO user_person_filter (enterprise_id, practice_id, user_id, person_id, excl_ind) VALUES ('93502', '9352', @p0, @p1::uuid, 'Y')", UserId, person)
        Dim loaded = SaveAndLoad(person)
        Assert.Equal(String.Empty, loaded.PersonID)
        Assert.Equal(String.Empty, m_Session.Value("SELECT person_id FROM active_stations WHERE station_id = @p0", Station).GetString())
    End Sub

End Class
