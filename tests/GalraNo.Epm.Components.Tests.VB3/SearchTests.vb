Imports GalraNo.Epm.Components.Search.Cpt4Icd9

' The code search dialog (070) reads its codes through the EPM database object (part 170), which
' its host starts: DBInitDSN reads NGConfig.INI from the Windows folder (kernel32's
' GetWindowsDirectory) and the login (advapi32's GetUserName), then connects. The connection waits
' for the SQL Server stand-in, so no search reaches the database and the dialog's Load stops at its
' first database call (InitSearch's DBGetDateTime). The tests take the dialog's paths up to that call.
Public Class SearchTests

    Private Shared Function NewMisc() As GalraNo.Epm.Components.Misc.MITAREXMisc
        Return New GalraNo.Epm.Components.Misc.MITAREXMisc()
    End Function

    ' The database object the host starts for the dialog gets past its Windows calls and stops at
    ' its connection: DBInitDSN answers 0 (not the -1 of success) and holds no database client.
    <Fact>
    Public Sub DatabaseStartStopsAtTheConnection()
        Dim oODBC As New GalraNo.Epm.Components.Odbc.NGEPMCDB()
        oODBC.MMMisc = NewMisc()
        Assert.Equal(0S, oODBC.DBInitDSN("Interface58UD2"))
        Assert.Null(oODBC.GetDataBaseClient)
    End Sub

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
