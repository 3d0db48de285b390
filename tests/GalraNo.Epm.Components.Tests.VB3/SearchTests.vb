Imports GalraNo.Epm.Components.Search.Cpt4Icd9

' The code search dialog (070) reads its codes through the EPM database object (part 170), whose
' start paths call Windows first (DBInitDSN reads NGConfig.INI from the folder kernel32's
' GetWindowsDirectory names); here that call fails, so no search reaches the database and the
' dialog's Load stops at its first database call (InitSearch's DBGetDateTime). The tests take the
' dialog's paths up to that call.
Public Class SearchTests

    Private Shared Function NewMisc() As GalraNo.Epm.Components.Misc.MITAREXMisc
        Return New GalraNo.Epm.Components.Misc.MITAREXMisc()
    End Function

    ' The dialog's start reaches the database object, which stops at the Windows call.
    <Fact>
    Public Sub DatabaseStartStopsAtTheWindowsCall()
        Dim ex = Record.Exception(Function() New GalraNo.Epm.Components.Odbc.NGEPMCDB().DBInitDSN("Interface58UD2"))
        Assert.True(TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException, If(ex Is Nothing, "no failure", ex.ToString()))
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
