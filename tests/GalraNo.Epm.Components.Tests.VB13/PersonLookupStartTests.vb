Imports GalraNo.[Shared].PersonLookup
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

' The EPM program's start (GalraNo.Epm.MainApplication) and the person lookup (094) as the
' encounter payer (139) starts it. The EPM database object (170) can't open here (its INI reading
' calls kernel32), so each job is followed to that point.
Public Class PersonLookupStartTests

    ' Sub Main's path: the session objects modCommon holds are made in order (misc, then the
    ' database object handed it), and the start stops at the database opening, before the licence
    ' and login, with the database layer's own exception.
    <Fact>
    Public Sub StartBuildsTheSessionAndStopsAtTheDatabaseOpening()
        Dim ex = Record.Exception(Sub() GalraNo.Epm.MainApplication.modMain.Start())
        Assert.IsType(Of DllNotFoundException)(ex)
        Assert.NotNull(GalraNo.Epm.MainApplication.Common.modCommon.gcMisc)
        Assert.Same(GalraNo.Epm.MainApplication.Common.modCommon.gcMisc, GalraNo.Epm.MainApplication.Common.modCommon.gcODBC.MMMisc)
        Assert.Null(GalraNo.Epm.MainApplication.Common.modCommon.gcLicense)
        Assert.True(GalraNo.Epm.MainApplication.Common.modCommon.gbMainAppLoading)
    End Sub

    ' The lookup as 139 opens it for a patient search: Go first checks the database object it was
    ' handed (never connected here); that check fails, its error message is the only window, and
    ' neither the lookup nor the person editor opens. (Lookup and editor share this check, so one
    ' test covers both entries.)
    <Fact>
    Public Sub PatientLookupStopsAtTheDatabaseCheck()
        Dim oMisc As New MITAREXMisc
        Dim oLookup As New ZENREROPersonLookup(oMisc, New NGEPMCDB, Nothing, Nothing, Nothing, Nothing, Nothing)
        oLookup.Mode = SearchMode.ngSearchPatients
        Dim shown As New List(Of String)
        Dim ex = Record.Exception(Sub() UiDriver.Run(Function()
                                                          oLookup.Go()
                                                          Return True
                                                      End Function,
                                                      Sub(form)
                                                          shown.Add(form.GetType().Name)
                                                          form.Close()
                                                      End Sub))
        Assert.Null(ex)
        Assert.Equal(New String() {"MessageBoxForm"}, shown.ToArray())
    End Sub

End Class
