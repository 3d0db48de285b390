Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ZipCode

' 152's "Add Zip Code Information" dialog for two zip codes that zip_mstr does not hold, with the
' country chosen from the country list that db/590 gives (master list 'country'). db/ gives no county: the test's own.
Public Class ZipCodeCountryListTests
    Implements IDisposable

    Private Shared ReadOnly Zips As String() = {"95901", "95902"}
    Private Const m_County As String = "95900000-0000-0000-0000-000000000001"
    Private ReadOnly m_Session As EpmSession

    Public Sub New()
        Clean(False)
        ' The test's county is new: the database object's two-minute wait before it reads the master lists again is let pass.
        GetType(GalraNo.Epm.Components.Odbc.NGEPMCDBADO).GetField("mlMLTimer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, 0)
        m_Session = New EpmSession("9159")
    End Sub

    Private Sub Clean(Optional ByVal bRemoveOnly As Boolean = True)
        Using db As New GalraNo.Data.DatabaseClient(New GalraNo.Core.InstanceMgr("ZipCodeCountryListTests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
            db.ExecuteNonQuery("DELETE FROM zip_mstr WHERE zip IN ('" & Zips(0) & "', '" & Zips(1) & "')")
            db.ExecuteNonQuery("DELETE FROM mstr_lists WHERE mstr_list_item_id = @p0::uuid", New GalraNo.Data.SmartParam("@p0", m_County))
            If bRemoveOnly Then Return
            db.ExecuteNonQuery("INSERT INTO mstr_lists (mstr_list_type, mstr_list_item_id, mstr_list_item_desc, delete_ind, cache_ind, enterprise_id) VALUES ('county', @p0::uuid, 'County T159', 'N', 'Y', '00000')", New GalraNo.Data.SmartParam("@p0", m_County))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Session.Dispose()
        Clean()
    End Sub

    ' The job: the user gives the city, state, county and country in the dialog, and OK stores the zip code with them.
    <Fact>
    Public Sub UnknownZipCodesAreAddedWithACountryOfTheList()
        Dim usa = m_Session.Value("SELECT mstr_list_item_id FROM mstr_lists WHERE mstr_list_type = 'country' AND mstr_list_item_desc = 'USA'")
        For Each sZip In Zips
            Dim filled As Boolean = False
            Dim dialog As Form = Nothing
            Dim shown = EpmSession.Messages(
                Sub()
                    Dim oLookup As New MITAREXZipCode(m_Session.Misc, m_Session.ODBC, m_Session.EventSettings, m_Session.PlayBook)
                    oLookup.Zip = New MITAREXMaskedTextBoxEx()
                    oLookup.City = New TextBox()
                    oLookup.State = New MITAREXComboEx()
                    oLookup.County = New MITAREXComboEx()
                    oLookup.Country = New MITAREXComboEx()
                    oLookup.NextFocus = New TextBox()
                    oLookup.Zip.Text = sZip
                    oLookup.ProcessZip()
                    ' The dialog is disposed here, on its own thread: Mono's finalizer fails to dispose a dialog that had an owner.
                    If dialog IsNot Nothing Then dialog.Dispose()
                End Sub,
                Sub(form)
                    If form.Text <> "Add Zip Code Information" Then form.Close() : Return
                    dialog = form
                    If filled Then Return
                    filled = True
                    form.Controls.Find("txtCity", True)(0).Text = "Newtown T159"
                    CType(form.Controls.Find("cboState", True)(0), MITAREXComboEx).CtlText = "MN  (Minnesota)"
                    CType(form.Controls.Find("cboCounty", True)(0), MITAREXComboEx).CtlText = "County T159"
                    CType(form.Controls.Find("cboCountry", True)(0), MITAREXComboEx).CtlText = "USA"
                    CType(form.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                    If form.Visible Then form.Close()
                End Sub)
            Assert.Empty(shown)
            Assert.Equal("Newtown T159|MN|" & usa, m_Session.Value("SELECT city || '|' || state || '|' || country_id FROM zip_mstr WHERE zip = @p0", sZip))
        Next
    End Sub

End Class
