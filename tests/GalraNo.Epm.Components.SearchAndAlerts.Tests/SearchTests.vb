Imports GalraNo.Epm.Components.Search.Cpt4Icd9

' The code search dialog (070) as its hosts open it (CodeSearchTests takes a search to the database).
Public Class SearchTests

    Private Shared Function NewMisc() As GalraNo.Epm.Components.Misc.MITAREXMisc
        Return New GalraNo.Epm.Components.Misc.MITAREXMisc()
    End Function

    ' A search with no code list is refused with an internal error message (once for each of Go's two
    ' checks) and opens no dialog.
    <Fact>
    Public Sub SearchWithoutACodeListShowsTheInternalError()
        Dim oSearch As New MITAREXSearchCPTICD(NewMisc(), New GalraNo.Epm.Components.Odbc.NGEPMCDB(), New GalraNo.Epm.Components.Playbook.MITAREXPlayBook())
        oSearch.Mode = MITAREXSearchCPTICD.mmGoModes.mmModeDataSearchOpen
        Dim shown As New List(Of String)
        UiDriver.Run(Function()
                         oSearch.Go()
                         Return True
                     End Function,
                     Sub(form)
                         shown.Add(form.GetType().Name & ":" & form.Text)
                         form.Close()
                     End Sub)
        Assert.Equal(2, shown.Count)
        Assert.All(shown, Sub(s) Assert.StartsWith("MessageBoxForm:", s))
    End Sub

End Class
