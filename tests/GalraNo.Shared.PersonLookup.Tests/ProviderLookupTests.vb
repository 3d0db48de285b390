Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Shared.ProviderLookup

' The provider lookup (120) as the person editor opens it, on the session's misc and database objects (the database
' opened from the INI file and DSN NGProd on the SQL Server stand-in): the user types a name and presses Find, the
' results list (003's list box) fills from provider_mstr through 170, and OK hands back the picked provider.
Public Class ProviderLookupTests
    Implements IDisposable

    Private Shared ReadOnly ProviderId As New Guid("00000000-0000-0000-0000-000000120120")
    Private ReadOnly m_Local As DatabaseClient

    Public Sub New()
        EpmDatabase.Ready()
        m_Local = New DatabaseClient(New InstanceMgr("GalraNo.Shared.PersonLookup.Tests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
        Clean()
        m_Local.ExecuteNonQuery("INSERT INTO provider_mstr (provider_id, first_name, last_name, middle_name, description, delete_ind, national_provider_id, address_line_1, address_line_2, city, state, zip) " &
                                "VALUES (@id, 'Ann', 'Zzlookup', 'Q', 'Zzlookup, Ann MD', 'N', '1234567893', '1 Main St', '', 'Springfield', 'IL', '62701')", New SmartParam("@id", ProviderId))
        ' The provider subgrouping list that the lookup's drop-downs load; the session reads the master lists again, as
        ' after 30 seconds (another class's session may have read them before this row was written).
        m_Local.ExecuteNonQuery("INSERT INTO mstr_lists (mstr_list_type, mstr_list_item_id, mstr_list_item_desc, delete_ind) VALUES ('provider_subgrouping', @id, 'Zzlookup Group', 'N')", New SmartParam("@id", ProviderId))
        GetType(NGEPMCDBADO).GetField("mlMLTimer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, 0)
    End Sub

    Private Sub Clean()
        m_Local.ExecuteNonQuery("DELETE FROM provider_mstr WHERE provider_id = @id", New SmartParam("@id", ProviderId))
        m_Local.ExecuteNonQuery("DELETE FROM mstr_lists WHERE mstr_list_item_id = @id", New SmartParam("@id", ProviderId))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Local.Dispose()
    End Sub

    ''' <summary>Opens the lookup, hands it to [act] once shown, closes the messages it shows; returns the form and messages.</summary>
    Private Shared Function Lookup(ByVal act As Action(Of Form), ByVal messages As List(Of String), Optional ByVal eMode As ProviderLookupMode = ProviderLookupMode.None) As ProviderLookupForm
        Dim oMisc As New MITAREXMisc
        oMisc.ErrorLogfile = IO.Path.Combine(IO.Path.GetTempPath(), "providerlookup-tests.log")
        oMisc.User = "93401"
        oMisc.PracticeID = "9341"
        oMisc.EnterpriseID = "93401"
        Dim oODBC As New NGEPMCDB
        oODBC.MMMisc = oMisc
        Assert.Equal(-1S, oODBC.DBInitEnvironment())
        Dim oForm As ProviderLookupForm = Nothing
        Dim bActed As Boolean = False
        UiDriver.Run(Function()
                         oForm = New ProviderLookupForm(oMisc, oODBC, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook())
                         oForm.Mode = eMode
                         oForm.Go()
                         Return True
                     End Function,
                     Sub(form)
                         Dim text = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                         If text IsNot Nothing Then
                             messages.Add(CStr(text.GetValue(form)))
                             form.Close()
                         ElseIf Not bActed Then
                             bActed = True
                             act(form)
                         ElseIf form.Visible Then
                             form.Close()
                         End If
                     End Sub)
        Return oForm
    End Function

    ' A last name typed finds the provider; picked and confirmed, the lookup hands back its id and description.
    <Fact>
    Public Sub SearchFindsTheProviderAndOkHandsItBack()
        Dim messages As New List(Of String)
        Dim found As String = Nothing
        Dim oForm = Lookup(Sub(form)
                               UiDriver.Find(Of TextBox)(form, "txtLast").Text = "Zzlookup"
                               UiDriver.Find(Of Button)(form, "cmdFind").PerformClick()
                               found = UiDriver.Find(Of Label)(form, "lblCount").Text
                               Dim lstResults = UiDriver.Find(Of GalraNo.Epm.Components.ListBox.MITAREXListBox)(form, "lstResults")
                               lstResults.Selected(0) = True
                               UiDriver.Find(Of Button)(form, "cmdOk").PerformClick()
                           End Sub, messages)

        Assert.Empty(messages)
        Assert.Equal("1", found)
        Assert.Equal(ProviderId.ToString(), oForm.ProviderID, ignoreCase:=True)
        Assert.Equal("Zzlookup, Ann MD", oForm.ProviderName)
    End Sub

    ' Opened for a referring provider, the lookup keeps its type filter: a provider not marked as referring is not found.
    <Fact>
    Public Sub ReferringLookupFindsOnlyReferringProviders()
        Dim messages As New List(Of String)
        Lookup(Sub(form)
                   UiDriver.Find(Of TextBox)(form, "txtLast").Text = "Zzlookup"
                   UiDriver.Find(Of Button)(form, "cmdFind").PerformClick()
               End Sub, messages, ProviderLookupMode.Referring)

        Assert.Equal(New String() {"No records were found!"}, messages.ToArray())
    End Sub

    ' Find with nothing typed or chosen gives the lookup's own message and searches nothing.
    <Fact>
    Public Sub FindWithoutCriteriaAsksForOne()
        Dim messages As New List(Of String)
        Lookup(Sub(form) UiDriver.Find(Of Button)(form, "cmdFind").PerformClick(), messages)

        Assert.Equal(New String() {"A minimum of one search criteria value must be specified before conducting a search."}, messages.ToArray())
    End Sub

End Class
