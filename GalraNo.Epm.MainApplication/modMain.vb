Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Shared.Licensing.License

''' <summary>
''' The EPM program's start. It builds the session objects that modCommon holds, in the order its
''' lazy getters ask for them: gcMisc and gcODBC first (gcSigEvents and gcBizModel capture them),
''' the database opened from the INI/DSN settings, then gcPlayBook and gcLicense, then the login
''' screen (gcSecurity, over 110's login) with the licence check it runs. Each step that fails
''' reports through its own code and ends the start. No main window follows: the screens hang off
''' NGEPMObjectFactory's modules, which are not part of this build.
''' </summary>
Public Module modMain

    Public Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Start()
    End Sub

    ''' <summary>
    ''' Runs the start and returns whether the user got past the login and licence check.
    ''' </summary>
    Public Function Start() As Boolean
        gbMainAppLoading = True

        gcMisc = New MITAREXMisc
        gcODBC = New NGEPMCDB
        gcODBC.MMMisc = gcMisc
        gcODBC.AppLoading = True

        ' -1 is the database layer's success code; any other value has been reported by it.
        If gcODBC.DBInitEnvironment() <> -1 Then
            gbMainAppLoading = False
            Return False
        End If
        ' The workstation's settings (error log, local folder), as each component's own database start reads them.
        gcMisc.LoadMicroMedINICache()

        gcPlayBook = New MITAREXPlayBook
        gcLicense = New ZENREROLicense(gcMisc, gcODBC)

        With gcSecurity
            .ProductID = Product.ngEPM
            .NGLicense = gcLicense
            Start = .Login(True)
        End With

        gbMainAppLoading = False
    End Function

End Module
