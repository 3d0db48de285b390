Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ZipCode

' 152's zip code dialog with a country picked and no county (db/ gives no county list) stores the zip
' code with no county: a zip code that zip_mstr does not hold is added, and a hidden one of another country, which the
' dialog opens for editing, is updated.
Public Class ZipCodeNoCountyTests
    Implements IDisposable

    Private Shared ReadOnly Zips As String() = {"96501", "96502"}
    Private ReadOnly m_Session As EpmSession

    Public Sub New()
        Clean()
        m_Session = New EpmSession("9652")
        m_Session.Exec("INSERT INTO zip_mstr (zip, city, state, country_id, delete_ind) SELECT @p0, 'Oldtown T652', 'MN', mstr_list_item_id, 'Y' FROM mstr_lists WHERE mstr_list_type = 'country' AND mstr_list_item_desc = 'Mexico'", Zips(1))
    End Sub

    Private Sub Clean()
        Using db As New GalraNo.Data.DatabaseClient(New GalraNo.Core.InstanceMgr("ZipCodeNoCountyTests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
            db.ExecuteNonQuery("DELETE FROM zip_mstr WHERE zip IN (@a, @b)", New GalraNo.Data.SmartParam("@a", Zips(0)), New GalraNo.Data.SmartParam("@b", Zips(1)))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Session.Dispose()
        Clean()
    End Sub

    <Fact>
    Public Sub ZipCodesWithACountryAndNoCountyAreSaved()
        Dim usa = m_Session.Value("SELECT mstr_list_item_id FROM mstr_lists WHERE mstr_list_type = 'country' AND mstr_list_item_desc = 'USA'")
        Dim mexico = m_Session.Value("SELECT mstr_list_item_id FROM mstr_lists WHERE mstr_list_type = 'country' AND mstr_list_item_desc = 'Mexico'")
        Dim countries = {"USA", "Mexico"}
        For i As Integer = 0 To 1
            Dim filled As Boolean = False
            Dim dialog As Form = Nothing
            Dim iZip As Integer = i
            Dim shown = EpmSession.Messages(
                Sub()
                    Dim oLookup As New MITAREXZipCode(m_Session.Misc, m_Session.ODBC, m_Session.EventSettings, m_Session.PlayBook)
                    oLookup.Zip = New MITAREXMaskedTextBoxEx()
                    oLookup.City = New TextBox()
                    oLookup.State = New MITAREXComboEx()
                    oLookup.County = New MITAREXComboEx()
                    oLookup.Country = New MITAREXComboEx()
                    oLookup.NextFocus = New TextBox()
                    oLookup.Zip.Text = Zips(iZip)
                    oLookup.ProcessZip()
                    ' The dialog is disposed here, on its own thread: Mono's finalizer fails to dispose a dialog that had an owner.
                    If dialog IsNot Nothing Then dialog.Dispose()
                End Sub,
                Sub(form)
                    If form.Text <> "Add Zip Code Information" Then form.Close() : Return
                    dialog = form
                    ' A dialog that OK left open is closed, its changes not saved.
                    If filled Then form.Close() : Return
                    filled = True
                    form.Controls.Find("txtCity", True)(0).Text = "Newtown T652"
                    CType(form.Controls.Find("cboState", True)(0), MITAREXComboEx).CtlText = "MN  (Minnesota)"
                    CType(form.Controls.Find("cboCountry", True)(0), MITAREXComboEx).CtlText = countries(iZip)
                    CType(form.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                End Sub,
                Function(message) "No")
            ' The hidden zip code's notice before its dialog opens.
            Assert.Equal(If(i = 0, "", Zips(1) & " is currently hidden.  Please unhide the appropriate master list or master file entry if you wish to use it."), String.Join("|", shown))
            Assert.Equal("Newtown T652|MN|" & If(i = 0, usa, mexico) & "|none", m_Session.Value("SELECT city || '|' || state || '|' || country_id || '|' || COALESCE(county_id::text, 'none') FROM zip_mstr WHERE zip = @p0", Zips(iZip)))
        Next
    End Sub

End Class
