Imports GalraNo.Shared.ProviderLookup

' The provider lookup's (120) checks of what the user typed, before it searches (its search on the database is
' tests/GalraNo.Shared.PersonLookup.Tests/ProviderLookupTests.vb).
Public Class ProviderLookupTests

    Private Shared Function NewLookup() As ProviderLookupForm
        Return New ProviderLookupForm(New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Odbc.NGEPMCDB(), New GalraNo.Epm.Components.Playbook.MITAREXPlayBook())
    End Function

    ' Mono's message box keeps its text in a private field.
    Private Shared Function MessageText(ByVal form As Form) As String
        Dim field = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Return If(field Is Nothing, form.Text, CStr(field.GetValue(form)))
    End Function

    ' Opens the lookup's window (as Go does after setting the type), fills the last name and NPI,
    ' presses Find once and closes the window; returns the messages shown on the way.
    Private Shared Function Find(ByVal sLast As String, ByVal sNPI As String) As List(Of String)
        Dim shown As New List(Of String)
        Dim clicked As Boolean
        UiDriver.Run(Function() NewLookup().ShowDialog(),
                     Sub(form)
                         If TypeOf form Is ProviderLookupForm Then
                             ' While a message box of the window's Load is open the window is shown but
                             ' disabled: it is left until Load has finished.
                             If Not UiDriver.Find(Of Button)(form, "cmdFind").CanSelect Then Return
                             If clicked Then
                                 form.Close()
                             Else
                                 clicked = True
                                 UiDriver.Find(Of TextBox)(form, "txtLast").Text = sLast
                                 UiDriver.Find(Of TextBox)(form, "txtNPI").Text = sNPI
                                 UiDriver.Find(Of Button)(form, "cmdFind").PerformClick()
                             End If
                         Else
                             shown.Add(MessageText(form))
                             form.Close()
                         End If
                     End Sub)
        Return shown
    End Function

    <Fact>
    Public Sub SearchWithoutCriteriaIsRefused()
        Dim shown = Find("", "")
        Assert.Contains(shown, Function(s) s.Contains("A minimum of one search criteria value must be specified"))
        Assert.DoesNotContain(shown, Function(s) s.Contains("ProviderLookupForm.SearchExit"))
    End Sub

    ' The NPI check digit: 1234567893 passes (with the constant of the 80840 prefix), 1234567890
    ' fails and stops the search; a dash inside the number is dropped first; nine digits fail.
    <Theory>
    <InlineData("1234567890", False)>
    <InlineData("12345-67893", True)>
    <InlineData("123456789", False)>
    Public Sub NpiCheckDigitDecidesTheSearch(ByVal sNPI As String, ByVal bValid As Boolean)
        Dim shown = Find("", sNPI)
        Assert.Equal(Not bValid, shown.Any(Function(s) s.Contains("You have entered an invalid NPI number.")))
        Assert.Equal(bValid, shown.Any(Function(s) s.Contains("ProviderLookupForm.SearchExit")))
    End Sub

End Class
