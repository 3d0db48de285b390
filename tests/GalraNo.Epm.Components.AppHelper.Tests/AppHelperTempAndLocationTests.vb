Imports GalraNo.Epm.Components.AppHelper

' The application helper's (024) temp directory, and the single active location of a practice that has only one.
Public Class AppHelperTempAndLocationTests
    Implements IDisposable

    Private Const UserId As Integer = 93824
    Private Const Practice As String = "9824"
    Private ReadOnly m_Session As New EpmSession(UserId, Practice, "93824")
    Private ReadOnly m_Location As String = Guid.NewGuid().ToString()

    Public Sub New()
        Clean()
        m_Session.Exec("INSERT INTO location_mstr (location_id, location_name, delete_ind) VALUES (@p0::uuid, 'T024 only location', 'N')", m_Location)
        m_Session.Exec("INSERT INTO practice_location_xref (practice_id, location_id) VALUES (@p0, @p1::uuid)", Practice, m_Location)
    End Sub

    Private Sub Clean()
        m_Session.Exec("DELETE FROM practice_location_xref WHERE practice_id = @p0", Practice)
        m_Session.Exec("DELETE FROM location_mstr WHERE location_id = @p0::uuid", m_Location)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Session.Dispose()
    End Sub

    ' The temp directory is the one that the database object reports for this machine.
    <Fact>
    Public Sub TempDirectoryIsTheMachinesTempPath()
        Dim helper As New MITAREXAppHelper(m_Session.Misc, m_Session.Odbc)
        Dim sExpected As String = m_Session.Odbc.GetTempFilePath()
        Assert.False(String.IsNullOrEmpty(sExpected))
        Assert.Equal(sExpected, helper.TempDirectory)
    End Sub

    ' A practice with one active location needs no location choice; that location is kept as the single one.
    <Fact>
    Public Sub OneActiveLocationIsKeptAndNotOffered()
        Dim helper As New MITAREXAppHelper(m_Session.Misc, m_Session.Odbc)
        Dim shown As Boolean = True
        Assert.Empty(EpmSession.Shown(Sub() shown = helper.ShowLocation()))
        Assert.False(shown)
        Assert.Equal(m_Location, helper.SingleLocationID.Trim().Trim("{"c, "}"c), StringComparer.OrdinalIgnoreCase)
    End Sub

End Class
