Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

' 267's caches read through 170 with the session objects of the EPM start.
Public Class SchedulingLocationCachesTests
    Implements IDisposable

    Private Const UserId As Integer = 95331
    Private Const Practice As String = "9533"
    Private Const Location As String = "a9533000-0000-0000-0000-000000000001"
    Private ReadOnly m_Session As New EpmSession(UserId, Practice, "95331")

    Public Sub New()
        Clean()
    End Sub

    Private Sub Clean()
        m_Session.Exec("DELETE FROM user_location_preferences WHERE user_id = @p0", UserId)
        m_Session.Exec("DELETE FROM practice_location_xref WHERE practice_id = @p0", Practice)
        m_Session.Exec("DELETE FROM location_mstr WHERE location_id = @p0", Location)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Session.Dispose()
    End Sub

    ' The scheduling location caches (17 and 25) join the user's location preferences on the user's number,
    ' which their given SQL runs into the next keyword (user_id = 95331AND): SQL Server reads them apart, and so the
    ' stand-in, so the practice's schedulable location is listed, the preferred one for the user who ranked it.
    <Fact>
    Public Sub SchedulingLocationCachesListThePracticesLocationsForTheUser()
        m_Session.Exec("INSERT INTO location_mstr (location_id, location_name, delete_ind, location_schedulable_ind) VALUES (@p0, 'South Clinic', 'N', 'Y')", Location)
        m_Session.Exec("INSERT INTO practice_location_xref (practice_id, location_id) VALUES (@p0, @p1)", Practice, Location)
        m_Session.Exec("INSERT INTO user_location_preferences (user_id, practice_id, location_id, seq_nbr) VALUES (@p0, @p1, @p2, 1)", UserId, Practice, Location)
        Dim scheduling As String(,) = Nothing, preferred As String(,) = Nothing
        Dim shown = EpmSession.Shown(Sub()
                                         m_Session.Odbc.LoadFromCache(scheduling, CacheMode.ngLoadSchedulingLocations)
                                         m_Session.Odbc.LoadFromCache(preferred, CacheMode.ngLoadPreferredSchedulingLocations)
                                     End Sub)
        Assert.Empty(shown)
        Assert.Equal("South Clinic", scheduling(1, 1))
        Assert.Equal("South Clinic", preferred(1, 1))
    End Sub

End Class
