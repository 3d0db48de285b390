Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ZipCode

' 152's zip code lookup as an address screen (094's person, 060's insurance) runs it when the zip box loses the focus:
' ProcessZip looks the typed code up in zip_mstr and its county and country lists and fills the address boxes.
Public Class ZipCodeTests
    Implements IDisposable

    Private ReadOnly m_Session As New EpmSession(93503, "9353", "93503")
    Private ReadOnly m_County As String = Guid.NewGuid().ToString()
    ' The country list's USA (db/590).
    Private ReadOnly m_Country As String = m_Session.Value("SELECT mstr_list_item_id FROM mstr_lists WHERE mstr_list_type = 'country' AND mstr_list_item_desc = 'USA'").GetString()

    Public Sub New()
        Clean()
        m_Session.Exec("INSERT INTO mstr_lists (mstr_list_type, mstr_list_item_id, mstr_list_item_desc) VALUES ('county', @p0::uuid, 'Lake T35')", m_County)
        m_Session.Exec("INSERT INTO zip_mstr (zip, city, state, county_id, country_id, area_code, delete_ind) VALUES ('93535', 'Lakeview', 'CA', @p0::uuid, @p1::uuid, '661', 'N')", m_County, m_Country)
    End Sub

    Private Sub Clean()
        m_Session.Exec("DELETE FROM zip_mstr WHERE zip = '93535'")
        m_Session.Exec("DELETE FROM mstr_lists WHERE mstr_list_item_desc = 'Lake T35'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Session.Dispose()
    End Sub

    <Fact>
    Public Sub TypedZipFillsTheCityStateAndAreaCode()
        Dim zip As New MITAREXMaskedTextBoxEx(), city As New TextBox(), areaCode As New MITAREXMaskedTextBoxEx()
        Dim state As MITAREXComboEx = Nothing
        Dim processed As Boolean
        Dim shown = EpmSession.Shown(Sub()
                                         state = New MITAREXComboEx()
                                         Dim lookup As New MITAREXZipCode(m_Session.Misc, m_Session.Odbc, New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(), New GalraNo.Epm.Components.Playbook.MITAREXPlayBook())
                                         lookup.Zip = zip
                                         lookup.City = city
                                         lookup.State = state
                                         lookup.County = New MITAREXComboEx()
                                         lookup.Country = New MITAREXComboEx()
                                         lookup.NextFocus = New TextBox()
                                         lookup.AddAreaCode(areaCode)
                                         zip.Text = "93535"
                                         processed = lookup.ProcessZip()
                                     End Sub)
        For Each m In shown : Console.WriteLine("MSG " & m) : Next
        Assert.True(processed)
        Assert.Equal("Lakeview", city.Text)
        Assert.Equal("661", areaCode.Tag)
        Assert.Empty(shown)
    End Sub

End Class
