Imports GalraNo.Epm.Components.App

' The preference caches (267's catalogue, read through 170's GetPracticePref and GetUserPref) with the session objects
' of the EPM start: each cache reads its row for the session's practice or user, formats it for the screens, and reads
' the row again once the preferences screen resets the cache after saving.
Public Class PreferencesTests
    Implements IDisposable

    Private Const UserId As Integer = 93601
    Private ReadOnly m_Session As New EpmSession(UserId, "9361", "93601")

    Public Sub New()
        Clean()
        m_Session.Exec("INSERT INTO practice_budget (practice_id, budget_letter_first_id) VALUES ('9361', 'LTR-1')")
        m_Session.Exec("INSERT INTO practice_misc (practice_id, assign_benefits_msg) VALUES ('9361', 'Y')")
        m_Session.Exec("INSERT INTO epm_user_pref (user_id, def_note_editor) VALUES (@p0, 'RTF')", UserId)
    End Sub

    Private Sub Clean()
        m_Session.Exec("DELETE FROM practice_budget WHERE practice_id = '9361'")
        m_Session.Exec("DELETE FROM practice_misc WHERE practice_id = '9361'")
        m_Session.Exec("DELETE FROM epm_user_pref WHERE user_id = @p0", UserId)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Session.Dispose()
    End Sub

    <Fact>
    Public Sub PreferencesAreReadForThePracticeAndUserAndReadAgainAfterAReset()
        Dim budget, benefits, benefitsRaw, editor, saved As Object
        Dim shown = EpmSession.Shown(Sub()
                                         budget = m_Session.Odbc.GetPracticePref(PreferenceKeyID.mmBudgetLetterFirst)
                                         benefits = m_Session.Odbc.GetPracticePref(PreferenceKeyID.mmAssignOfBenefits)
                                         benefitsRaw = m_Session.Odbc.GetPracticePref(PreferenceKeyID.mmAssignOfBenefits, True)
                                         editor = m_Session.Odbc.GetUserPref(PreferenceKeyID.mmDefNoteEditor)
                                         m_Session.Exec("UPDATE practice_budget SET budget_letter_first_id = 'LTR-2' WHERE practice_id = '9361'")
                                         m_Session.Odbc.ResetCache(PrefCacheID.mmCacheIDPracMstrPrefs)
                                         saved = m_Session.Odbc.GetPracticePref(PreferenceKeyID.mmBudgetLetterFirst)
                                     End Sub)
        Assert.Empty(shown)
        Assert.Equal("LTR-1", budget)
        Assert.Equal(True, benefits)
        Assert.Equal("Y", benefitsRaw)
        Assert.Equal("RTF", editor)
        Assert.Equal("LTR-2", saved)
    End Sub

End Class
