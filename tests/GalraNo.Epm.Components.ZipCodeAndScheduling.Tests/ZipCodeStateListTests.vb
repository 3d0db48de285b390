Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ZipCode

' 152's zip code lookup for a zip code that zip_mstr does not hold: the "Add Zip Code Information" dialog
' lists the US states and territories that a new installation holds (code_tables 'state'), and the zip code is stored
' with the state chosen; two zip codes of the test's own, in a state and in a territory.
Public Class ZipCodeStateListTests
    Implements IDisposable

    Private Shared ReadOnly Zips As String() = {"95301", "95302"}
    ' Fixed ids: the database object keeps the master lists it read for the whole process.
    Private Const m_County As String = "95310000-0000-0000-0000-000000000001"
    ' The country list's USA (db/590).
    Private ReadOnly m_Country As String
    Private ReadOnly m_Session As EpmSession

    Public Sub New()
        Clean(False)
        ' The test's master list rows are new: the database object's two-minute wait before it reads them again is let
        ' pass.
        For Each sTimer As String In {"mlCTTimer", "mlMLTimer"}
            GetType(GalraNo.Epm.Components.Odbc.NGEPMCDBADO).GetField(sTimer, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, 0)
        Next
        m_Session = New EpmSession("9153")
        m_Country = m_Session.Value("SELECT mstr_list_item_id FROM mstr_lists WHERE mstr_list_type = 'country' AND mstr_list_item_desc = 'USA'")
        m_Session.Misc.CountryKey = m_Country.ToUpper()
    End Sub

    Private Sub Clean(Optional ByVal bRemoveOnly As Boolean = True)
        Using db As New GalraNo.Data.DatabaseClient(New GalraNo.Core.InstanceMgr("ZipCodeStateListTests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
            db.ExecuteNonQuery("DELETE FROM zip_mstr WHERE zip IN ('" & Zips(0) & "', '" & Zips(1) & "')")
            db.ExecuteNonQuery("DELETE FROM mstr_lists WHERE mstr_list_item_id = @p0::uuid", New GalraNo.Data.SmartParam("@p0", m_County))
            If bRemoveOnly Then Return
            db.ExecuteNonQuery("INSERT INTO mstr_lists (mstr_list_type, mstr_list_item_id, mstr_list_item_desc, delete_ind, cache_ind, enterprise_id) VALUES ('county', @p0::uuid, 'County T153', 'N', 'Y', '00000')", New GalraNo.Data.SmartParam("@p0", m_County))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Session.Dispose()
        Clean()
    End Sub

    ' Each zip code typed on the address screen opens the dialog; the user gives the city and picks the state from the
    ' dialog's list, and OK stores the code with that state.
    <Fact>
    Public Sub UnknownZipCodesAreAddedWithAStateOfTheList()
        Dim states = {"MN  (Minnesota)", "PR  (Puerto Rico)"}
        For i As Integer = 0 To 1
            Dim zipBox As New MITAREXMaskedTextBoxEx(), cityBox As New TextBox()
            Dim bProcessed As Boolean
            Dim listed As New List(Of String)
            Dim filled As Boolean = False
            Dim dialog As Form = Nothing
            Dim iZip As Integer = i
            Dim shown = EpmSession.Messages(
                Sub()
                    Dim oLookup As New MITAREXZipCode(m_Session.Misc, m_Session.ODBC, m_Session.EventSettings, m_Session.PlayBook)
                    oLookup.Zip = zipBox
                    oLookup.City = cityBox
                    oLookup.State = New MITAREXComboEx()
                    oLookup.County = New MITAREXComboEx()
                    oLookup.Country = New MITAREXComboEx()
                    oLookup.NextFocus = New TextBox()
                    zipBox.Text = Zips(iZip)
                    bProcessed = oLookup.ProcessZip()
                    ' The dialog is disposed here, on its own thread: Mono's finalizer fails to dispose a dialog that had an owner.
                    If dialog IsNot Nothing Then dialog.Dispose()
                End Sub,
                Sub(form)
                    If form.Text <> "Add Zip Code Information" Then form.Close() : Return
                    dialog = form
                    If filled Then Return
                    filled = True
                    Dim cboState = CType(form.Controls.Find("cboState", True)(0), MITAREXComboEx)
                    For iItem As Integer = 0 To cboState.ListCount - 1
                        listed.Add(cboState.List(iItem).Text)
                    Next
                    form.Controls.Find("txtCity", True)(0).Text = "Newtown T153"
                    cboState.CtlText = states(iZip)
                    CType(form.Controls.Find("cboCounty", True)(0), MITAREXComboEx).CtlText = "County T153"
                    CType(form.Controls.Find("cboCountry", True)(0), MITAREXComboEx).CtlText = "USA"
                    CType(form.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                    If form.Visible Then form.Close()
                End Sub)
            Assert.Empty(shown)
            Assert.True(bProcessed)
            Assert.Contains(states(iZip), listed)
            Assert.Equal("Newtown T153", cityBox.Text)
            Assert.Equal("Newtown T153|" & Left(states(iZip), 2) & "|" & m_County & "|" & m_Country, m_Session.Value("SELECT city || '|' || state || '|' || county_id || '|' || country_id FROM zip_mstr WHERE zip = @p0", Zips(iZip)))
        Next
    End Sub

End Class
