Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ZipCode

' 152's zip code lookup, on the session objects of the EPM start, for a zip code that zip_mstr does not hold: ProcessZip
' opens the "Add Zip Code Information" dialog, the user gives the city, state, county and country and presses OK, and
' the new code is stored and fills the address boxes.
Public Class ZipCodeAddDialogTests
    Implements IDisposable

    Private Const Zip As String = "91545"
    ' Fixed ids: the database object keeps the master lists it read for the whole process.
    Private Const m_County As String = "91520000-0000-0000-0000-000000000001"
    ' The country list's USA (db/590).
    Private ReadOnly m_Country As String
    Private ReadOnly m_Session As EpmSession

    Public Sub New()
        Clean(False)
        ' The database object of the process re-reads the code tables and master lists that its lists show at most
        ' every two minutes (when they changed): the test's rows are new, so that time is let pass.
        For Each sTimer As String In {"mlCTTimer", "mlMLTimer"}
            GetType(GalraNo.Epm.Components.Odbc.NGEPMCDBADO).GetField(sTimer, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, 0)
        Next
        m_Session = New EpmSession("9152")
        m_Country = m_Session.Value("SELECT mstr_list_item_id FROM mstr_lists WHERE mstr_list_type = 'country' AND mstr_list_item_desc = 'USA'")
        ' The practice's country (its preference, which the EPM's start hands misc).
        m_Session.Misc.CountryKey = m_Country.ToUpper()
    End Sub

    Private Sub Clean(Optional ByVal bRemoveOnly As Boolean = True)
        Using db As New GalraNo.Data.DatabaseClient(New GalraNo.Core.InstanceMgr("ZipCodeAddDialogTests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
            db.ExecuteNonQuery("DELETE FROM zip_mstr WHERE zip = '" & Zip & "' OR city = 'Newtown T152'")
            db.ExecuteNonQuery("DELETE FROM code_tables WHERE description = 'State T152'")
            db.ExecuteNonQuery("DELETE FROM mstr_lists WHERE mstr_list_item_id = @p0::uuid", New GalraNo.Data.SmartParam("@p0", m_County))
            If bRemoveOnly Then Return
            db.ExecuteNonQuery("INSERT INTO code_tables (code_type, code, description, delete_ind) VALUES ('state', 'T5', 'State T152', 'N')")
            db.ExecuteNonQuery("INSERT INTO mstr_lists (mstr_list_type, mstr_list_item_id, mstr_list_item_desc, delete_ind, cache_ind, enterprise_id) VALUES ('county', @p0::uuid, 'County T152', 'N', 'Y', '00000')", New GalraNo.Data.SmartParam("@p0", m_County))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Session.Dispose()
        Clean()
    End Sub

    ''' <summary>Runs the lookup of the typed zip code as the address screen does; the dialog it opens is handed to fill.</summary>
    Private Function Lookup(ByVal fill As Action(Of Form), ByRef city As String, ByRef processed As Boolean) As List(Of String)
        Dim zipBox As New MITAREXMaskedTextBoxEx(), cityBox As New TextBox()
        Dim bProcessed As Boolean
        Dim filled As Boolean = False
        Dim dialog As Form = Nothing
        Dim shown = EpmSession.Messages(
            Sub()
                Dim oLookup As New MITAREXZipCode(m_Session.Misc, m_Session.ODBC, m_Session.EventSettings, m_Session.PlayBook)
                oLookup.Zip = zipBox
                oLookup.City = cityBox
                oLookup.State = New MITAREXComboEx()
                oLookup.County = New MITAREXComboEx()
                oLookup.Country = New MITAREXComboEx()
                oLookup.NextFocus = New TextBox()
                zipBox.Text = Zip
                bProcessed = oLookup.ProcessZip()
                ' The dialog is disposed here, on its own thread: Mono's finalizer fails to dispose a dialog that had an owner.
                If dialog IsNot Nothing Then dialog.Dispose()
            End Sub,
            Sub(form)
                If form.Text <> "Add Zip Code Information" Then form.Close() : Return
                dialog = form
                If filled Then Return
                filled = True
                fill(form)
            End Sub)
        city = cityBox.Text
        processed = bProcessed
        Return shown
    End Function

    Private Shared Function Combo(ByVal form As Form, ByVal name As String) As MITAREXComboEx
        Return CType(form.Controls.Find(name, True)(0), MITAREXComboEx)
    End Function

    <Fact>
    Public Sub AZipCodeNotStoredIsAddedThroughTheDialog()
        Dim city As String = Nothing, processed As Boolean
        Dim shown = Lookup(Sub(form)
                               form.Controls.Find("txtCity", True)(0).Text = "Newtown T152"
                               Combo(form, "cboState").CtlText = "T5  (State T152)"
                               Combo(form, "cboCounty").CtlText = "County T152"
                               Combo(form, "cboCountry").CtlText = "USA"
                               CType(form.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                           End Sub, city, processed)
        Assert.Empty(shown)
        Assert.True(processed)
        Assert.Equal("Newtown T152", city)
        Assert.Equal("Newtown T152|T5|" & m_County & "|" & m_Country, m_Session.Value("SELECT city || '|' || state || '|' || county_id || '|' || country_id FROM zip_mstr WHERE zip = @p0", Zip))
    End Sub

    ' Cancel in the dialog stores nothing and the lookup reports the zip code as not processed.
    <Fact>
    Public Sub CancellingTheDialogStoresNothing()
        Dim city As String = Nothing, processed As Boolean = True
        Dim shown = Lookup(Sub(form) CType(form.Controls.Find("cmdCancel", True)(0), Button).PerformClick(), city, processed)
        Assert.Empty(shown)
        Assert.False(processed)
        Assert.Null(m_Session.Value("SELECT zip FROM zip_mstr WHERE zip = @p0", Zip))
    End Sub

End Class
