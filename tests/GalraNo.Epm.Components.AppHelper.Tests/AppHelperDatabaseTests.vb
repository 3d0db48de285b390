Imports GalraNo.Epm.Components.AppHelper

' The application helper's (024) database jobs with the session objects of the EPM start: a screen's window position
' kept for the user, and a master-file row hidden and shown again.
Public Class AppHelperDatabaseTests
    Implements IDisposable

    Private Const UserId As Integer = 93505
    Private ReadOnly m_Session As New EpmSession(UserId, "9355", "93505")
    Private ReadOnly m_Library As String = Guid.NewGuid().ToString()

    Public Sub New()
        Clean()
        m_Session.Exec("INSERT INTO library_mstr (library_id, description, delete_ind, library_type) VALUES (@p0::uuid, 'SIM T35', 'N', 'SI')", m_Library)
    End Sub

    Private Sub Clean()
        m_Session.Exec("DELETE FROM user_listcolumn_preferences WHERE user_id = @p0", UserId)
        m_Session.Exec("DELETE FROM library_mstr WHERE library_id = @p0::uuid", m_Library)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Session.Dispose()
    End Sub

    ' A screen's position is saved for the user (in twips) and moved; the screen's name loads it back, with or without
    ' the form prefix.
    <Fact>
    Public Sub SavedWindowPositionIsLoadedBack()
        Dim helper As New MITAREXAppHelper(m_Session.Misc, m_Session.Odbc)
        Dim loaded As Boolean
        Assert.Empty(EpmSession.Shown(Sub()
                                          helper.SaveFormLocation("frmCharges", 10, 20, 300, 200, "EPM")
                                          helper.SaveFormLocation("frmCharges", 40, 50, 320, 240, "EPM")
                                          loaded = helper.LoadFormLocation("Charges", "EPM")
                                      End Sub))
        Assert.True(loaded)
        Assert.Equal({40, 50, 320, 240}, {helper.FormLeft, helper.FormTop, helper.FormWidth, helper.FormHeight})
        Assert.Equal(600D, m_Session.Local.ExecuteScalar("SELECT form_left FROM user_listcolumn_preferences WHERE user_id = @p0", New GalraNo.Data.SmartParam("@p0", UserId)))
    End Sub

    ' A service item library is hidden (delete_ind Y) and shown again.
    <Fact>
    Public Sub HiddenLibraryIsMarkedAndShownAgain()
        Dim helper As New MITAREXAppHelper(m_Session.Misc, m_Session.Odbc)
        Dim hidden, shown As Boolean
        Assert.Empty(EpmSession.Shown(Sub() hidden = helper.Hide("LBSIMS", True, m_Library.ToUpper())))
        Assert.True(hidden)
        Assert.Equal("Y", m_Session.Value("SELECT delete_ind FROM library_mstr WHERE library_id = @p0::uuid", m_Library).GetString())
        Assert.Empty(EpmSession.Shown(Sub() shown = helper.Hide("lbsims", False, m_Library.ToUpper())))
        Assert.True(shown)
        Assert.Equal("N", m_Session.Value("SELECT delete_ind FROM library_mstr WHERE library_id = @p0::uuid", m_Library).GetString())
    End Sub

End Class
